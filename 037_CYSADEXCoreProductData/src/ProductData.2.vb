Option Explicit On
Option Strict On
Option Infer On


Imports CYSADEX.Core.CrossPlatform.ApplicationModule
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Print
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.UI
Imports CYSADEX.Data
Imports Tools.Interchange
Imports Tools.OrderCode
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports NLog

''' <summary>
''' Base of all product data. It keeps price, quantity, ERP and report values, builds the
''' specification text, and follows price changes over the notification channel of its Id.
''' </summary>
<Serializable()>
<DataContract()>
Public MustInherit Class ProductData
    Implements IProductData
    Implements IProductDataBase
    Implements IDisposable
    Implements IDeserializationCallback

#Region "IPositionData Implementation"
    ''' <summary>
    ''' Lets the position pass an accessory change on to listeners of this product.
    ''' </summary>
    Public Sub OnAccessoriesChanged(ByVal e As PropertyChangedEventArgs)
        RaiseEvent AccessoriesChanged(e)
    End Sub
#End Region

#Region "Members"

    <NonSerialized()> _
    Private _IsDisposed As Object = False

    'Hinweis Austausch der Funktionalitet, bzw. Qualität der Kanalunterdrückung
    <NonSerialized()>
    Protected _ReplaceInfoText As String

#End Region

    Public Event AccessoriesChanged(ByVal e As PropertyChangedEventArgs) Implements IProductData.AccessoriesChanged

    Protected Sub AddValues(ByVal dic As Dictionary(Of String, KeyValuePair(Of Tools.Interchange.clsUnits.eUnit, Double)), ByVal sName As String, ByVal nUnit As Tools.Interchange.clsUnits.eUnit, ByVal value As Double)
        ' Dictionary.Add throws on a name that is already present, so each name may be added
        ' once.
        dic.Add(sName, New KeyValuePair(Of Tools.Interchange.clsUnits.eUnit, Double)(nUnit, value))
    End Sub

    Public Overridable Sub UpdateData() Implements IProductDataBase.UpdateData
    End Sub

#Region "IDisposable Interface"
    Private Overloads Sub Dispose(ByVal disposing As Boolean)
        ' _IsDisposed holds a boxed Boolean, so CBool unboxes it. A second Dispose call does
        ' nothing.
        If Not CBool(_IsDisposed) Then
            If disposing Then
                ' Unsubscribing stops OnPriceChanged from being called on a disposed object.
                Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
                If notificationService IsNot Nothing Then
                    notificationService.RemoveSubscriber(Me)
                End If
            End If
            _IsDisposed = True
        End If
    End Sub

    ''' <summary>
    ''' Dispose for ProductData
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' This goes after Dispose(True), so finalization is skipped only once cleanup has run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    <NonSerialized>
    Protected Shared _eUnitMetrik As clsUnits.eUnit
    <NonSerialized>
    Protected Shared _eUnitImperial As clsUnits.eUnit
    <NonSerialized>
    Protected Shared _eUnitMg3 As clsUnits.eUnit


#Region "project catalog friendly Name"

    <NonSerialized>
    Private _Title As String

    ''' <summary>
    ''' Friendly Name such as it is presented for a user
    ''' </summary>
    <Browsable(False)>
    Public Overridable Property Title As String Implements IProductData.Title
        Get
            Return _title
        End Get
        Set(value As String)
            _title = value
        End Set
    End Property

#End Region

#Region "Project Catalog Product Name"
    ''' <summary>
    ''' Info text to describe the article such as it is used in the catalog
    ''' </summary>        
    <Browsable(False)>
    Public Overridable ReadOnly Property ManufacturerInfoText As String Implements IProductData.ManufacturerInfoText
        Get

            'Bisher unspezifiziert, aber so oder so ähnlich sah der der Eintrag in der Produkt-auswahl liste aus: "Schalldämpfer, Produkt: GRS 250-10 RIM-RD-RIM" 

            Return Me.GetProductSpecification("{0}", "")
        End Get


    End Property
#End Region

#Region "Order Code Presentation"

    ''' <summary>
    ''' Order code formated as string for user presentation
    ''' </summary>
    <Browsable(False)>
    Public Overridable ReadOnly Property OrderCodePresentation As String Implements IProductData.OrderCodePresentation
        Get
            Return Me.OrderCode.ToString()
        End Get
    End Property
#End Region


#Region "IPosition Interface"
    Public Overridable Sub SynchronizeWithChild(child As IData) Implements IProductData.SynchronizeWithChild

    End Sub


    Public Overridable Sub Update(orderCodeAsString As String) Implements IProductData.Update

    End Sub


    Public Overridable Function GetVDIData() As IVDIData Implements IProductData.GetVDIData
        Return Nothing
    End Function



    Public Overridable Function IsPrintable() As Boolean Implements IProductData.IsPrintable
        Return True
    End Function

    Public Overridable Function GetPrintObject() As Object Implements IProductData.GetPrintObject
        Return GetLLPrintObject_inner()
    End Function


    Private _wizardData As Object

    ''' <summary>
    ''' Data Object that is used to save the wizad data, must be derived from DataWizad
    ''' </summary>
    Public Overridable Property WizardData As Object Implements IProductData.WizardData
        Get
            Return _wizardData
        End Get
        Set(value As Object)
            _wizardData = value
        End Set
    End Property

    ''' <summary>
    ''' return a print object to print the seize or filter calculation
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetWizardPrintObject() As Object Implements IProductData.GetWizardPrintObject
        ' Gives Nothing when WizardData is Nothing or not a WizardDataBase.
        Return TryCast(WizardData, WizardDataBase)
    End Function

    Public Overridable Sub CreateOrUpdateProductSubItems(item As AbstractItem) Implements IProductData.CreateOrUpdateProductSubItems

    End Sub

    Public Overridable Function GetCurrentVolatileProductSubItems() As Dictionary(Of String, IProductData) Implements IProductData.GetCurrentVolatileProductSubItems
        Return Nothing
    End Function

    Public Overridable Function GetAccessoryData() As IAccessoryData Implements IProductData.GetAccessoryData
        Return Nothing
    End Function

    Public Overridable ReadOnly Property IsExportableToErp As Boolean Implements IProductData.IsExportableToErp
        Get
            Return False
        End Get
    End Property


    Public Overridable ReadOnly Property ErpKostenpositionsName As String Implements IProductData.ErpKostenpositionsName
        Get
            ' The cost position name is "KO" followed by the series, e.g. series "GRS" gives
            ' "KOGRS".
            Return ("KO" & OrderCode.Serie)
        End Get
    End Property

    Public Overridable ReadOnly Property ErpCategory As String Implements IProductData.ErpCategory
        Get
            Return (OrdercodeHelper.DiffuserType(Me.OrderCode.Serie)).ToString()
        End Get
    End Property

    Public Overridable ReadOnly Property Region As TextRegion Implements IProductData.Region
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property ErpTechnicalHeader As List(Of String) Implements IProductData.ErpTechnicalHeader
        Get
            Return New List(Of String)()
        End Get
    End Property

    Public Overridable Function ErpTechnicalData(positionName As String) As List(Of String) Implements IProductData.ErpTechnicalData
        Return New List(Of String)()
    End Function

    Public Overridable ReadOnly Property ErpOrderCode As String Implements IProductData.ErpOrderCode
        Get
            ' The ERP code is written without units and without the product group part.
            Return OrderCode.ToString(eFormatOptions.NoUnits, False, Tools.Interchange.OrderCode.eProductGroupType.Undefined)
        End Get
    End Property

    Public Overridable Function ErpTechnicalLegend() As List(Of KeyValuePair(Of String, String)) Implements IProductData.ErpTechnicalLegend
        Return New List(Of KeyValuePair(Of String, String))
    End Function

    Public Overridable ReadOnly Property PriceValue As Double Implements IProductData.PriceValue
        Get
            If Price IsNot Nothing Then
                ' Price per unit for one piece, the complete price. It gives the same figure as
                ' UnitPrice, and NaN when no price is set.
                Return Price.GetPriceValue(PriceType.EkNetPrice1, PriceModification.PriceUnit, 1)
            Else
                Return Double.NaN
            End If
        End Get

    End Property

    Public Overridable ReadOnly Property PriceGroupInternalName As String Implements IProductData.PriceGroupInternalName
        Get
            If Price IsNot Nothing Then
                ' With IgnorePrice set this still gives the real group name, taken over into
                ' the zero-valued copy.
                Return Price.PriceGroupName
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' PriceGroup graded as interessing or extraordinary
    ''' </summary>
    Public Property SpezialPriceGroup As String Implements IProductData.SpezialPriceGroup
        Get
            ' An empty string is the "no override" sentinel, and the price group name of the
            ' current price is returned while it stands.
            If _SpezialPriceGroup.Equals(String.Empty) Then
                Return PriceGroupInternalName
            Else
                Return _SpezialPriceGroup
            End If

        End Get
        Set(value As String)

            ' Setting the current PriceGroupInternalName clears the override. The value must
            ' not be Nothing, because Equals is called on it.
            If value.Equals(PriceGroupInternalName) Then
                _SpezialPriceGroup = String.Empty
            Else
                _SpezialPriceGroup = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Grade as interessing or extraordinary
    ''' </summary>
    <NonSerialized()>
    Dim _SpezialPriceGroup As String = String.Empty

    ''' <summary>
    ''' PriceGroup graded as interessing or extraordinary
    ''' </summary>
    Public Property SpezialPriceValue As Double Implements IProductData.SpezialPriceValue
        Get
            ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so this is the
            ' test for "no override stored". NaN is the sentinel, and PriceValue is returned
            ' while it stands.
            If _SpezialPriceValue.Equals(Double.NaN) Then
                Return PriceValue
            Else
                Return _SpezialPriceValue
            End If
        End Get
        Set(value As Double)
            ' Setting the current PriceValue, or 0, clears the override back to NaN. The
            ' comparison uses the price at the time of setting, so a later price change leaves
            ' an existing override in place.
            If value.Equals(PriceValue) OrElse value = 0 Then
                _SpezialPriceValue = Double.NaN
            Else
                _SpezialPriceValue = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Grade as interessing or extraordinary
    ''' </summary>
    <NonSerialized()>
    Dim _SpezialPriceValue As Double = Double.NaN

    ''' <summary>
    ''' Grade as interessing or extraordinary
    ''' </summary>
    Public Property SpezialOrderCode As String Implements IProductData.SpezialOrderCode
        Get
            ' An empty string means no override, so the ERP order code is returned.
            If _SpezialOrderCode.Equals(String.Empty) Then
                Return ErpOrderCode
            Else
                Return _SpezialOrderCode
            End If
        End Get
        Set(value As String)
            ' Setting the current ErpOrderCode clears the override. The value must not be
            ' Nothing.
            If value.Equals(ErpOrderCode) Then
                _SpezialOrderCode = String.Empty
            Else
                _SpezialOrderCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grade as interessing or extraordinary
    ''' </summary>
    <NonSerialized()>
    Dim _SpezialOrderCode As String = String.Empty

    ''' <summary>
    ''' Grade as interessing or extraordinary
    ''' </summary>
    Public Property SpezialModificationFlag As Integer Implements IProductData.SpezialModificationFlag
        Get
            Return _SpezialModificationFlag
        End Get
        Set(value As Integer)
            _SpezialModificationFlag = value
        End Set
    End Property

    ''' <summary>
    ''' Grade as interessing or extraordinary
    ''' </summary>
    <NonSerialized()>
    Dim _SpezialModificationFlag As Integer = 0

#End Region

#Region "IProductData"

    <NonSerialized()>
    Protected _printObject As Object

    ''' <summary>
    ''' The order code of the product; each product group keeps its own.
    ''' </summary>
    Public MustOverride Property OrderCode As Tools.Interchange.OrderCode.IOrdercodeBase Implements IProductDataBase.OrderCode

    ''' <summary>
    ''' The order code as the project sees it.
    ''' </summary>
    Public MustOverride ReadOnly Property Code As ICode Implements IProductData.Code

    Public MustOverride Sub CreateNewOrderCode(value As String, previousOrdercode As String, volumeFlow As Double) Implements IProductDataBase.CreateNewOrderCode

    Public MustOverride Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.SPECIFICATION_TEXT) As DataTable Implements IProductDataBase.CreateOptionsTable

    ''' <summary>
    ''' The List &amp; Label print object of the product, handed out by GetPrintObject.
    ''' </summary>
    Public MustOverride Function GetLLPrintObject_inner() As Object

    ''' <summary>
    ''' The product's own lines of the specification, under "PRODUCT DATA".
    ''' </summary>
    Protected MustOverride Function ProductDataText(columnFormat As String, leadingSpace As String) As String

    Public MustOverride Function GetTechnicalProperties() As IList(Of ITechnicalProperty) Implements IProductData.GetTechnicalProperties


    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(plugInName As String)
        ' Only this constructor sets the plug-in name. The parameterless one leaves it
        ' Nothing.
        _plugInName = plugInName
    End Sub


    ''' <summary>
    ''' Clone the Product Data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function Clone() As IData Implements IProductData.Clone
        Return CloneExtensions.CloneDataContract(Of ProductData)(Me)
    End Function

    ''' <summary>
    ''' plugin, that has changed the state of this item, or has created or loaded the item
    ''' </summary>
    Dim _plugInName As String
    ''' <summary>
    ''' plugin, that has changed the state of this item, or has created or loaded the item
    ''' </summary>
    Public Overridable ReadOnly Property PlugInName() As String Implements IProductData.PlugInName
        Get
            Return _plugInName
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets a value to indicate whether the product data is dirty
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property IsDirty As Boolean Implements IProductData.IsDirty

    Public Overridable Function IsValid() As Boolean Implements IProductData.IsValid
        Return True
    End Function

    Public Overridable Function IsSelectable() As Boolean Implements IProductData.IsSelectable
        Return True
    End Function
#End Region

#Region "ISavable interface"

    ''' <summary>
    ''' indicates whether the data can be saved or whether it should be saved
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function IsSavable() As Boolean Implements IProductData.IsSavable
        Return True
    End Function
#End Region

#Region "attributes for for graphs to decsribe the product "
    ''' <summary>
    ''' A collection of data that may be print  
    ''' </summary>        
    Public Overridable Property ReportDataTables As Dictionary(Of String, DataTable) Implements IProductData.ReportDataTables
        Get
            'It is perhapps more efficient to test  first the class for testing ((IPrintable)Me).IsPrintable() and the return nothing, rahter than return an empty collection
            Return Nothing
        End Get
        Set(value As Dictionary(Of String, DataTable))
        End Set
    End Property

    ''' <summary>
    ''' A collection of data that may be print  
    ''' </summary>        
    Public Overridable Property ReportDataPictures As Dictionary(Of String, IProductDataDetailReportPicture) Implements IProductData.ReportDataPictures
        Get
            'It is perhaps more efficient to test first the class for testing ((IPrintable)Me).IsPrintable() and the return nothing, rahter than return an empty collection
            Return Nothing
        End Get
        Set(value As Dictionary(Of String, IProductDataDetailReportPicture))
        End Set
    End Property

    ''' <summary>
    ''' A collection of data that may be print  
    ''' </summary>
    Public Overridable Property ReportDataPictureTitles As Dictionary(Of String, IProductDataDetailReportPictureTitle) Implements IProductData.ReportDataPictureTitles
        Get
            'It is perhaps more efficient to test  first the class for testing ((IPrintable)Me).IsPrintable() and the return nothing, rahter than return an empty collection
            Return Nothing
        End Get
        Set(value As Dictionary(Of String, IProductDataDetailReportPictureTitle))
        End Set
    End Property

    ''' <summary>
    ''' A collection of data that may be print  
    ''' </summary>        
    Public Overridable Property ReportDataControl As Dictionary(Of String, Object) Implements IProductData.ReportDataControl
        Get
            'It is perhaps more efficient to test  first the class for testing ((IPrintable)Me).IsPrintable() and the return nothing, rahter than return an empty collection
            Return Nothing
        End Get
        Set(value As Dictionary(Of String, Object))
        End Set
    End Property

#End Region

#Region "Quantity"

    ''' <summary>
    ''' Datachanged from silent model is observed by all subscribers
    ''' </summary>        
    Public Event QuantityChanged As PropertyChangedEventHandler

    ''' <summary>
    ''' Ignore Price submitted to Price Manager
    ''' </summary>
    <NonSerialized()>
    Private _IgnorePrice As Boolean = False

    ''' <summary>
    ''' Ignore Price submitted to Price Manager
    ''' </summary>
    Public Property IgnorePrice As Boolean
        Get
            Return _IgnorePrice
        End Get
        Set(value As Boolean)
            _IgnorePrice = value
        End Set
    End Property

    ''' <summary>
    ''' Price
    ''' </summary>
    <NonSerialized()>
    Private _Price As IPrice = Nothing

    Public Overridable Property Price As IPrice Implements IProductData.Price
        Get
            ' When IgnorePrice is True, the stored price is kept but never handed out. Each
            ' read then builds a new zero-valued Price stamped with Date.Now, so two reads are
            ' never the same object. Clearing the flag brings the real price back.
            If IgnorePrice Then
                If _Price IsNot Nothing Then
                    'The original subtotal is cloned, but the prices are set to Zero 
                    Return New Price(_Price.State, _Price.StateMessage, _Price.Country, _Price.MarketArea, _
                                     _Price.Currency, Date.Now, _Price.OrdercodeText, _
                                     0, _
                                     0, 0, 0, 0, 0, _
                                     _Price.HasDoubleAttachments, _Price.Version, _Price.VersionYear, _Price.PriceGroupName, _Price.ParentSeries, _Price.ParentOrdercode)
                Else
                    ' With IgnorePrice set, Price is never Nothing, so PriceValue, UnitPrice
                    ' and TotalPrice give 0 instead of NaN.
                    Return Core.ProductData.Price.Empty
                End If
            Else
                Return _Price
            End If
        End Get
        Set(value As IPrice)
            _Price = value
        End Set
    End Property

    Private _StandardVariant As String = ""

    Public Overridable Property StandardVariant As String Implements IProductData.StandardVariant
        Get
            Return _StandardVariant
        End Get
        Set(value As String)
            _StandardVariant = value
        End Set
    End Property

    <GridBrowsable("Total Unit Price", Simple:=True, DisplayName:="Total Unit Price", Precision:=2, Type:=GetType(Double), ColumnRank:=30)>
    Public ReadOnly Property UnitPrice As Double
        Get
            If Me.Price Is Nothing Then
                Return Double.NaN
            Else
                Return Me.Price.GetPriceValue(PriceType.EkNetPrice1, PriceModification.PriceUnit, 1)
            End If
        End Get
    End Property

    <GridBrowsable("Total price", Simple:=True, DisplayName:="Total price", Precision:=2, Type:=GetType(Double), ColumnRank:=31)>
    Public ReadOnly Property TotalPrice As Double
        Get
            If Me.Price Is Nothing Then
                Return Double.NaN
            Else
                ' NaN from a missing price carries through. For example, 12.5 × 4 gives 50.
                Return UnitPrice * Quantity
            End If
        End Get
    End Property

    <GridBrowsable("Price group", Simple:=True, DisplayName:="Price group", Type:=GetType(String), ColumnRank:=32)>
    Public ReadOnly Property PriceGroup As String
        Get
            If Me.Price Is Nothing Then
                Return String.Empty
            Else
                ' The info text changes only for the series "XCC-Comm-Costs".
                Return Me.Price.GetPriceInfoText(False, Code.Serie = "XCC-Comm-Costs")
            End If
        End Get
    End Property


    ''' <summary>
    ''' The QuantityFactor in the calculation:
    ''' <para>Selection overground 10, underground 100</para>
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>It is necessary to know the the QuantityFactor.
    ''' <para>This is given by calcore output gain. IF there are more things to take in consideration, it is necessary to find a method in the base class to ask</para>
    ''' </remarks>
    Public Property QuantityFactor As Integer Implements IProductData.QuantityFactor

    ''' <summary>
    ''' The Quantity QFC f
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property QuantityForCalculation As Integer Implements IProductDataBase.QuantityForCalculation
        Get
            Return _QuantityForCalculation
        End Get
        Set(value As Integer)
            ' The display text is kept in step with the number, e.g. 12 becomes "12".
            ' Subclasses can still replace the text through the protected setter.
            _QuantityForCalculation = value
            _QuantityForCalculationDisplay = value.ToString()
        End Set
    End Property

    ''' <summary>
    ''' Quantity
    ''' </summary>
    <NonSerialized()>
    <DataMember()>
    Protected _Quantity As Integer = If(CYSADEX.Core.CrossPlatform.Transporters.SettingsTransporter.GetSettingsGlobalData.IsBaanAccessible, 0, 1)

    ''' <summary>
    ''' The Quantity 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Quantity As Integer Implements IProductData.Quantity, IProductDataBase.Quantity
        Get
            Return _Quantity
        End Get
        Set(value As Integer)
            ' QuantityChanged is raised only on a real change, so setting the same value twice
            ' notifies once.
            If _Quantity <> value Then
                _Quantity = value
                RaiseEvent QuantityChanged(Me, New PropertyChangedEventArgs("Quantity"))
            End If
        End Set
    End Property
    <NonSerialized()>
    Protected _QuantityForCalculation As Integer = 1

    <NonSerialized()>
    Protected _QuantityForCalculationDisplay As String = "1"
    Public Property QuantityForCalculationDisplay As String
        Get
            Return _QuantityForCalculationDisplay
        End Get
        Protected Set(value As String)
            _QuantityForCalculationDisplay = value
        End Set
    End Property

#End Region

#Region "attributes for binding to the ui"

    <DataMember()>
    Protected _Volumeflow As MinMaxValue

    Public Overridable Property Volumeflow As MinMaxValue Implements IProductDataBase.Volumeflow
        Get
            Return _Volumeflow
        End Get
        Set(value As MinMaxValue)
            _Volumeflow = value
        End Set
    End Property

    ''' <summary>
    ''' This should be overriden by products to display the corresponding unit, storing Volumeflow
    ''' </summary>
    ''' <returns></returns>
    Public Overridable ReadOnly Property VolumeFlowUnit As clsUnits.eUnit
        Get
            ' Nothing for an enum is its zero value, so this returns the first-valued member
            ' rather than no unit.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property bVMinOld As Boolean
        Get
            ' True only if a volume flow is set and its value is below VMin_old. With VMin_old
            ' at its default of 0, a positive flow never counts as below.
            Return If(_Volumeflow IsNot Nothing AndAlso _Volumeflow.Value < _VMin_old, True, False)
        End Get
    End Property

    <NonSerialized()>
    Protected _VMin_old As Double

    Public Property VMin_old As Double
        Get
            Return _VMin_old
        End Get
        Set(value As Double)
            _VMin_old = value
        End Set
    End Property

    Protected _dp() As Double

    ''' <summary>
    ''' defines the type of value
    ''' </summary>
    ''' <param name="n"></param>        
    ''' <remarks>Overridable to db products may implement dpi and dpa to avoid unfriendly dependency</remarks>
    Public Overridable Property Dp(n As Integer) As Double
        Get
            ' Same rule as LWA: NaN when unset or past the end. Writes need _dp to be
            ' allocated first.
            If _dp Is Nothing OrElse n > _dp.Length - 1 Then
                Return Double.NaN
            Else
                Return _dp(n)
            End If
        End Get
        Set(value As Double)
            _dp(n) = value
        End Set
    End Property


    <NonSerialized()>
    <DataMember()> Protected _LWA() As Double = New Double(0) {}
    Public Overridable Property LWA(n As Integer) As Double Implements IProductDataBase.LWA
        Get
            ' Reading past the end, or with no array, gives NaN. Only the upper bound is
            ' checked, and the setter checks nothing, so a write needs an allocated array
            ' large enough for n.
            If _LWA Is Nothing OrElse n > _LWA.Length - 1 Then
                Return Double.NaN
            Else
                Return _LWA(n)
            End If
        End Get
        Set(value As Double)
            _LWA(n) = value
        End Set
    End Property

    Private _Cancel As Boolean

    Public Property Cancel() As Boolean
        Get
            Return _Cancel
        End Get
        Set(value As Boolean)
            _Cancel = value
        End Set
    End Property

    Public Overridable ReadOnly Property HasPreliminaryText As Boolean Implements IProductData.HasPreliminaryText
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property PreliminaryTextType As String Implements IProductData.PreliminaryTextType
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property PreliminaryText As String Implements IProductData.PreliminaryText
        Get
            Return Nothing
        End Get
    End Property


    Public Overridable ReadOnly Property HasAdditionalSite As Boolean Implements IProductData.HasAdditionalSite
        Get
            ' Nothing converts to False for a Boolean.
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property ReportText As String Implements IProductData.ReportText
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The Id
    ''' </summary>
    <DataMember()>
    Dim _id As System.Guid

    ''' <summary>
    ''' The Id
    ''' </summary>
    Public Property Id() As System.Guid Implements IProductData.Id, IProductDataBase.Id
        Get
            Return _id
        End Get
        Set(value As System.Guid)
            _id = value

            ' After changing Id start listen to the messaging system.
            SubscribeOnIdChannel()
        End Set
    End Property

    ''' <summary>
    ''' The OrderDetailsHeadline
    ''' </summary>
    Protected _OrderDetailsHeadline As String

    ''' <summary>
    ''' The OrderDetailsHeadline
    ''' </summary>
    Public Overridable Property OrderDetailsHeadline() As String Implements IProductData.OrderDetailsHeadline
        Get
            Return _OrderDetailsHeadline
        End Get
        Set(value As String)
            _OrderDetailsHeadline = value
        End Set
    End Property

    Public Overridable Property DisableSpecificationText As Boolean Implements IProductData.DisableSpecificationText
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property
#End Region

    ''' <summary>
    ''' Update is Nothing for Product: product change by user is created by a new data set
    ''' </summary>
    Public Overridable Function GetProductValues() As System.Collections.Generic.Dictionary(Of String, KeyValuePair(Of Tools.Interchange.clsUnits.eUnit, Double)) Implements IProductDataBase.GetProductValues
        Dim dic As New Dictionary(Of String, KeyValuePair(Of Tools.Interchange.clsUnits.eUnit, Double))
        ' An unset Volumeflow, the default state, gives NaN.
        ' Subclasses adding more values must use distinct names.
        AddValues(dic, "V", clsUnits.eUnit.m3ph, If(Me.Volumeflow Is Nothing, Double.NaN, Me.Volumeflow.Value))
        Return dic
    End Function

    ''' <summary>
    ''' Template with ProductDataText   
    ''' </summary>        
    ''' <returns></returns>
    Public Overridable Function GetProductSpecification(columnFormat As String, leadingSpace As String) As String Implements IProductDataBase.GetProductSpecification
        Dim specification As String
        Dim text As String

        ' The manufacturer name depends only on the product group of the order code.
        Dim manufacturerName As String = If(Me.OrderCode.ProductType = Tools.Interchange.OrderCode.eProductGroupType.DisplacementFlowDiffuser, "FENTARIO OBMEVAN Schweiz AG", "FENTARIO GmbH")
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        specification = String.Empty


        'Wertebereich:Product Menge sind die bautechnisch Produkteigenschaften, die sich ggf. bei gleichem Ordercode Typ unterscheiden können

        text = ProductDataText(columnFormat, vbTab)
        ' The PRODUCT DATA heading is written only when the product text is not blank. The
        ' blank line after it is always added.
        If Not String.IsNullOrEmpty(text.Trim()) Then
            specification &= ts.Translate("PRODUCT DATA:") & Environment.NewLine
            specification &= text & Environment.NewLine
        End If
        specification &= Environment.NewLine

        'Herstellername oder Unterkonzepot
        specification &= String.Format(columnFormat, ts.Translate("Manufacturer")) & ": " + vbTab & manufacturerName & Environment.NewLine

        'Ordercodet im Klartext
        specification &= String.Format(columnFormat, ts.Translate("Type")) & ": " + vbTab & Me.OrderCode.ToString(eFormatOptions.NoUnits, True, Me.OrderCode.ProductType) & Environment.NewLine
        Dim dic As Dictionary(Of String, String) = Me.Ordercode.ExtendedInfos
        Dim i As Integer
        If dic IsNot Nothing AndAlso dic.Count > 0 Then
            i = 0

            ' Only the first extended info carries the "Order remarks" label. The others get a
            ' blank label, so their values line up under it in the same column.
            For Each kvp As KeyValuePair(Of String, String) In dic
                If i = 0 Then
                    ' Trim only strips trailing blanks here, since the text starts with ":".
                    ' An empty value therefore leaves no trailing space after the key.
                    specification &= String.Format(columnFormat, ts.Translate("Order remarks")) & (": " & leadingSpace & ts.Translate(kvp.Key) & " " & kvp.Value).Trim() & Environment.NewLine
                Else
                    specification &= String.Format(columnFormat, " ") & (": " & leadingSpace & ts.Translate(kvp.Key) & " " & kvp.Value).Trim() & Environment.NewLine
                End If
                i += 1
            Next
        End If
        ts = Nothing
        Return specification
    End Function

    ''' <summary>
    ''' Checks whether the photo Key is valid
    ''' </summary>
    ''' <param name="sPhotoKey"></param>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function PhotoKeyIsValid(sPhotoKey As String, ParamArray p() As Object) As Boolean Implements IProductDataBase.PhotoKeyIsValid
        ' Extra arguments are rejected rather than ignored. sPhotoKey must not be Nothing.
        If p IsNot Nothing AndAlso p.Length > 0 Then
            Throw New NotImplementedException("Parameter p ist not Nothing but not used")
        End If
        Dim result As Boolean

        ' A key shaped like "{A}{B}" splits into two words. B is evaluated against A, with the
        ' second word passed first. Any other shape is queried as a whole.
        Dim words() As String = sPhotoKey.Split("{}".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

        If words.Length = 2 Then
            result = Me.OrderCode.EvaluateOrdercode(words(1), words(0))
        Else
            result = Me.OrderCode.Query(sPhotoKey, Tools.Interchange.eOrderCodePart.None)
        End If
        Return result
    End Function

    Protected Overridable Function GetDeletedSubItems() As IEnumerable(Of Guid) Implements IProductData.GetDeletedSubItems
        Return Nothing
    End Function

    Protected Sub OnPriceChanged(message As PriceChangedMessage)
        ' A message on this Id's channel is only applied if its order code matches this
        ' product's code. It may match directly or after all spaces are stripped from the
        ' unmodified code, e.g. "GRS 250" matches "GRS250".
        If (message.Ordercode = Me.Code.OrderCodeAsString) OrElse (message.OrdercodeUnmodified.Replace(" ", "") = Code.OrderCodeAsString) Then
            ' This goes through the Price setter, so the received price is stored even while
            ' IgnorePrice is set and shows once the flag is cleared.
            Price = CloneExtensions.CloneDataContract(message.Price)

        End If
    End Sub

    ' Implementation of OnDeserialized event not supported in .NET Standard 2.0. Fortunately there is a new interface 
    ' IDeserializationCallback supported in .NET Standard 2.0.
    ''' <summary>
    ''' initialize the nonserialized after deserialisation, call subscribeonidChannel and data = Product
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OnDeserialization(sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
        ' The streaming context is not used by OnDeserialized, so a default one is passed.
        OnDeserialized(New System.Runtime.Serialization.StreamingContext)
    End Sub

    ''' <summary>
    ''' initialize the nonserialized after deserialisation, call subscribeonidChannel and data = Product
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnDeserialized(context As StreamingContext)
        ' After deserialization, Id is set but in contrast to changing Id by user call, subscription is not called.
        ' So start listening here.
        SubscribeOnIdChannel()
    End Sub

    ''' <summary>
    ''' Subscribe to Id change channel.
    ''' </summary>
    Private Sub SubscribeOnIdChannel()
        ' Subscriptions are keyed by Id. The old subscription is always removed first, so a
        ' changed Id stops messages for the previous one. Guid.Empty leaves the object with no
        ' subscription at all.
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        If notificationService IsNot Nothing Then
            notificationService.RemoveSubscriber(Me)
            If _id <> Guid.Empty Then
                ' Only PriceChangedMessage on the channel for this Id reaches OnPriceChanged.
                notificationService.AddSubscriber(Of PriceChangedMessage)(New MsgChannel(CType(_id, IComparable)), New Action(Of PriceChangedMessage)(AddressOf OnPriceChanged))
            End If
        End If
    End Sub

    Public Overridable Function NotifySubIdChanged(oldId As Guid, newId As Guid) As Boolean Implements IProductData.NotifySubIdChanged
        Return False ' Return true, if subscriber changed state and needs to be updated.
    End Function

    ''' <summary>
    ''' Ordercodes of all Sub produts
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetSubProductOrdercodes() As IList(Of Tools.Interchange.OrderCode.IOrdercodeBase) Implements IProductDataBase.GetSubProductOrdercodes
        Return Nothing
    End Function

    ''' <summary>
    ''' Set Prices for all sub products. Prices are stored in dictionary using the key created in result of method SubProductOrdercodes.
    ''' </summary>
    ''' <param name="prices"></param>
    ''' <returns>Number of prices assigned</returns>
    ''' <remarks></remarks>
    Public Overridable Function SetSubProductPrices(prices As IDictionary(Of PriceKey, IPrice)) As Integer Implements IProductDataBase.SetSubProductPrices
        ' 0 means no sub-product price was assigned.
        Return 0
    End Function

    ''' <summary>
    ''' Provides the ProductData for the report
    ''' </summary>
    Public Overridable Function GetProductDataText(html As Boolean) As String Implements IProductData.GetProductDataText
        Return String.Empty
    End Function

    ''' <summary>
    ''' NeedsCalculation
    ''' </summary>
    <NonSerialized()>
    Dim _NeedsCalculation As Boolean = False

    ''' <summary>
    ''' NeedsCalculation
    ''' </summary>
    Public Property NeedsCalculation As Boolean Implements IProductData.NeedsCalculation
        Get
            Return _NeedsCalculation
        End Get
        Set(value As Boolean)
            _NeedsCalculation = value
        End Set
    End Property

    ''' <summary>
    ''' IsConvertedFrom
    ''' </summary>
    <NonSerialized()>
    Dim _convertedFrom As String = String.Empty

    ''' <summary>
    ''' IsConvertedFrom
    ''' </summary>
    Public Property IsConvertedFrom As String Implements IProductData.IsConvertedFrom
        Get
            Return _convertedFrom
        End Get
        Set(value As String)
            _convertedFrom = value
        End Set
    End Property

    ''' <summary>
    ''' creates a new technical Property
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="typeDiscriminator"></param>
    ''' <param name="name"></param>
    ''' <param name="value"></param>
    ''' <param name="unit"></param>
    ''' <returns></returns>
    Protected Function CreateTechnicalProperty(type As TechnicalPropertyType, typeDiscriminator As TechnicalPropertyTypeDiscriminator, name As String, value As Double, unit As clsUnits.eUnit) As ITechnicalProperty
        ' The unit code passed here selects the conversion only; nothing of it is kept in the
        ' result.
        Dim clsUnitsMk_confirmed As New clsUnits("DE_m3ph") 'use only for convertion, no unit shold be stored
        ' Conversion and rounding use the given unit. Only the rounded number and the unit
        ' text go into the property.
        Dim roundedValue As Double = clsUnitsMk_confirmed.Round(clsUnitsMk_confirmed.Value(value, unit), unit)
        Dim unitText = clsUnitsMk_confirmed.Unit(unit)
        Return New TechnicalProperty(type, typeDiscriminator, name, roundedValue, unitText)
    End Function

    ''' <summary>
    ''' creates technical Properties from a value array that was the format up to version 1.8.xx
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="title"></param>
    ''' <param name="legacyProperties">the legacy value Array</param>
    ''' <returns></returns>
    Protected Overridable Function CreateTechnicalPropertiesLegacy(type As TechnicalPropertyType, title As String, legacyProperties() As Double, unit As clsUnits.eUnit) As IList(Of ITechnicalProperty)
        Dim retList As New List(Of ITechnicalProperty)

        If legacyProperties IsNot Nothing Then
            ' Legacy arrays hold up to six values. Indices 0 to 2 are supply air and 3 to 5
            ' are extract air, each at 0°, 45° and 90°. NaN entries are skipped, so they
            ' produce no property.
            For index As Integer = 0 To legacyProperties.GetUpperBound(0)
                If Not Double.IsNaN(legacyProperties(index)) Then
                    Dim sDirect As String = If(index < 3, "Supply Air", "Extract Air")
                    ' Choose is 1-based, hence index + 1. For example, index 4 gives 45°, and
                    ' with title "Sound" the name is "Sound (Extract Air, 45°)".
                    Dim sAngle As Integer = CInt(VBLang.Choose(index + 1, 0, 45, 90, 0, 45, 90))
                    Dim discriminator = GetDiscriminator(sAngle)
                    Dim name = $"{title} ({sDirect}, {sAngle}°)"
                    retList.Add(CreateTechnicalProperty(type, discriminator, name, legacyProperties(index), unit))
                End If
            Next
        End If
        Return retList
    End Function

    Private Function GetDiscriminator(angle As Integer) As TechnicalPropertyTypeDiscriminator
        Select Case angle
            Case 0
                Return TechnicalPropertyTypeDiscriminator.Open_0_degree
            Case 45
                Return TechnicalPropertyTypeDiscriminator.HalfOpen_45_degree
            Case 90
                Return TechnicalPropertyTypeDiscriminator.Closed_90_degree
        End Select
        ' Any angle other than 0, 45 or 90 ends here and throws.
        Throw New NotSupportedException($"Could not map angle '{angle}' to TypeDiscriminator!")
    End Function

    ''' <summary>
    ''' Starts a recalculatation on synchronisation with project.
    ''' </summary>
    ''' <returns>Null if no recalculation occured or a ProductData.</returns>
    ''' <remarks>The project may be needed to evaluate if an accessory is contained in the project. Only valid accessory data should be synchronised.</remarks>
    Public Overridable Function SynchronizeWithProject(productData As AbstractItem) As IData Implements IProductData.SynchronizeWithProject
        Return Nothing
    End Function

    ''' <summary>
    ''' AccessoryGroupId
    ''' </summary>
    <NonSerialized()>
    Dim _AccessoryGroupId As System.Guid

    ''' <summary>
    ''' AccessoryGroupId
    ''' </summary>
    Public Property AccessoryGroupId() As System.Guid Implements IProductData.AccessoryGroupId
        Get
            Return _AccessoryGroupId
        End Get
        Set(value As System.Guid)
            _AccessoryGroupId = value
        End Set
    End Property

    ''' <summary>
    ''' AccessoryId
    ''' </summary>
    <NonSerialized()>
    Dim _AccessoryId As System.Guid

    ''' <summary>
    ''' AccessoryId
    ''' </summary>
    Public Property AccessoryId() As System.Guid Implements IProductData.AccessoryId
        Get
            Return _AccessoryId
        End Get
        Set(value As System.Guid)
            _AccessoryId = value
        End Set
    End Property

    ''' <summary>
    ''' Undoable operations implement this to signal that they are undoable.
    ''' </summary>
    Public Overridable ReadOnly Property SupportsUndoRedo As Boolean Implements IProductData.SupportsUndoRedo
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property CanUndo As Boolean Implements IProductData.CanUndo
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property CanRedo As Boolean Implements IProductData.CanRedo
        Get
            Return False
        End Get
    End Property

    Public Overridable Function Undo() As Boolean Implements IProductData.Undo
        ' Callers must check SupportsUndoRedo or CanUndo first. The base class throws on any
        ' call.
        Throw New NotSupportedException()
    End Function

    Public Overridable Function Redo() As Boolean Implements IProductData.Redo
        ' Same as Undo: the base class has nothing to redo and throws.
        Throw New NotSupportedException()
    End Function

    Private _canShowPrices As Boolean = True

    Public Overridable Property CanShowPrices As Boolean Implements IProductData.CanShowPrices
        Get
            Return _canShowPrices
        End Get
        Set(value As Boolean)
            _canShowPrices = value
        End Set
    End Property

    <DataMember()>
    Private _canShowActionBar As Boolean = True

    Public Overridable Property CanShowActionBar As Boolean Implements IProductData.CanShowActionBar
        Get
            Return _canShowActionBar
        End Get
        Set(value As Boolean)
            _canShowActionBar = value
        End Set
    End Property

    ''' <summary>
    ''' No initializer, so the accessory control is hidden by default, while prices and action
    ''' bar are shown.
    ''' </summary>
    Private _canShowAccessoryControl As Boolean

    Public Overridable Property CanShowAccessoryControl As Boolean Implements IProductData.CanShowAccessoryControl
        Get
            Return _canShowAccessoryControl
        End Get
        Set(value As Boolean)
            _canShowAccessoryControl = value
        End Set
    End Property

    Private _canShowAccessories As Boolean

    Public Overridable ReadOnly Property CanShowAccessories As Boolean Implements IProductData.CanShowAccessories
        Get
            ' _canShowAccessories is never assigned in this class, so the base property always
            ' returns False.
            Return _canShowAccessories
        End Get
    End Property

End Class
