Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.ValueObjects
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.CrossPlatform.Transporters

Namespace Services
	''' <summary>
	''' Default Implementation, that is used, when nothing else implements <see cref="IProductData"> the standard interface to PlugIns</see>
	''' </summary>
	''' <remarks></remarks>
	<Serializable()>
	<DataContract()>
	Public Class EmptyProductData
		Implements Model.Positions.IProductData
		Implements IDisposable
		Implements IDeserializationCallback

		''' <summary>
		''' Only members marked DataMember take part in data-contract serialization, the quantity
		''' among them. QuantityFactor, IsDirty, NeedsCalculation, WizardData and the preliminary text are not
		''' marked. EmitDefaultValue False means a null headline is not written.
		''' </summary>
		<DataMember(EmitDefaultValue:=False, IsRequired:=False)>
		Private _OrderDetailsHeadline As String
		<DataMember(IsRequired:=False, EmitDefaultValue:=True)>
		Private _Description As String

		''' <summary>
		''' All four report collections return Nothing, and their setters discard the value, so
		''' report code must handle Nothing.
		''' </summary>
		Public Property ReportDataTables As Dictionary(Of String, DataTable) Implements IProductData.ReportDataTables
			Get
				Return Nothing
			End Get
			Set(ByVal value As Dictionary(Of String, DataTable))

			End Set
		End Property

		<GridBrowsable("Description", Simple:=True, DisplayName:="Description", Type:=GetType(String), ColumnRank:=33)>
		Public Property Description As String
			Get
				Return _Description
			End Get
			Set(ByVal value As String)
				_Description = value
			End Set
		End Property

		Public Property ReportDataPictures As Dictionary(Of String, IProductDataDetailReportPicture) Implements IProductData.ReportDataPictures
			Get
				Return Nothing
			End Get
			Set(ByVal value As Dictionary(Of String, IProductDataDetailReportPicture))

			End Set
		End Property

		Public Property ReportDataPictureTitles As Dictionary(Of String, IProductDataDetailReportPictureTitle) Implements IProductData.ReportDataPictureTitles
			Get
				Return Nothing
			End Get
			Set(ByVal value As Dictionary(Of String, IProductDataDetailReportPictureTitle))

			End Set
		End Property

		Public Overridable Property ReportDataControl As Dictionary(Of String, Object) Implements IProductData.ReportDataControl
			Get
				Return Nothing
			End Get
			Set(ByVal value As Dictionary(Of String, Object))

			End Set
		End Property

		''' <summary>
		''' Inits the Data. Use this for all Interface subscriptions
		''' </summary>
		''' <remarks></remarks>
		Public Delegate Sub InitDoneEventHandler(ByVal sender As EmptyProductData)

		Public Event AccessoriesChanged(ByVal obj As PropertyChangedEventArgs) Implements IProductData.AccessoriesChanged

		''' <summary>
		''' Raises AccessoriesChanged with the given arguments unchanged. No handler is attached in
		''' this class.
		''' </summary>
		Public Sub OnAccessoriesChanged(ByVal e As PropertyChangedEventArgs)
			RaiseEvent AccessoriesChanged(e)
		End Sub

		<DataMember()>
		Protected _plugInName As String
		Private _isDisposed As Object = False

		''' <summary>
		''' At this point only the plug-in name is set. Id is still Guid.Empty, so no price channel
		''' is subscribed yet.
		''' </summary>
		Public Sub New(ByVal plugInName As String)
			_plugInName = plugInName

			' InitDone is Shared, so every handler sees every new instance while it is still only
			' partly set up.
			RaiseEvent InitDone(Me)
		End Sub

		<DataMember()>
		Private _id As Guid
		''' <summary>
		''' To be able to store it in an ICollectionOf(IProductData)
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Property Id As Guid Implements IProductData.Id
			Get
				Return _id
			End Get
			Set(ByVal value As Guid)
				_id = value
				' Every assignment of Id moves the price subscription to the channel of the new
				' Id. Setting Guid.Empty leaves the record unsubscribed.
				SubscribeOnIdChannel()
			End Set
		End Property

		Private _IsDirty As Boolean

		<GridBrowsable("Total Unit Price", Simple:=True, DisplayName:="Total Unit Price", Type:=GetType(Double), ColumnRank:=30, Precision:=2)>
		Public ReadOnly Property UnitPrice As Double
			Get
				' With no price, the grid shows NaN rather than 0, which keeps a missing price
				' apart from a free one.
				If Me.Price Is Nothing Then Return Double.NaN

				' A quantity of 1 gives the price of a single piece.
				Return Me.Price.GetPriceValue(PriceType.TotalPrice, PriceModification.Undefined, 1)
			End Get
		End Property

		<GridBrowsable("Total price", Simple:=True, DisplayName:="Total price", Type:=GetType(Double), ColumnRank:=31, Precision:=2)>
		Public ReadOnly Property TotalPrice As Double
			Get
				If Me.Price Is Nothing Then Return Double.NaN

				' Uses the current Quantity, which stays 0 unless it is set.
				Return Me.Price.GetPriceValue(PriceType.TotalPrice, PriceModification.Undefined, Quantity)
			End Get
		End Property

		<GridBrowsable("Price group", Simple:=True, DisplayName:="Price group", Type:=GetType(String), ColumnRank:=32)>
		Public ReadOnly Property PriceGroup As String
			Get
				' An empty string, not Nothing, when no price is set.
				If Me.Price Is Nothing Then Return String.Empty

				Return Me.Price.GetPriceInfoText(False, False)
			End Get
		End Property


		''' <summary>
		''' The clone goes through data-contract copying, so only the DataMember fields listed above
		''' carry over.
		''' </summary>
		Public Overridable Function Clone() As IData Implements IProductData.Clone
			Return DirectCast(Me.CloneDataContract(), IData)
		End Function

		''' <summary>
		''' provides acess to the backing OrderCode-Object to check against OrderCode-Rules and store it for persistence
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable Readonly Property Code As ICode Implements IProductData.Code
			Get
				' Each read builds a new wrapper, so no instance is shared between two reads of
				' Code.
				Return New OrderCodeWrapper("OrderCode")
			End Get
		End Property

		''' <summary>
		''' Signals, that the Product is not in the state of last Save.
		''' This Flag will be set, whenever the underlying Order Code is changed.
		''' Other changes, i.e. Variant-Changes in legacy-Product-Data will hinder the Object from unsaved-changes detection
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable Property IsDirty() As Boolean Implements IProductData.IsDirty
			Get
				Return _IsDirty
			End Get
			Set(ByVal value As Boolean)
				If Not _IsDirty = value Then _IsDirty = value
			End Set
		End Property

		Protected _NeedsCalculation As Boolean = False
		Public Property NeedsCalculation As Boolean Implements IProductData.NeedsCalculation
			Get
				Return _NeedsCalculation
			End Get
			Set(ByVal value As Boolean)
				_NeedsCalculation = value
			End Set
		End Property

		''' <summary>
		''' Signals, that the Product's Orde Code and all the "Legacy"-Data used at Report Time are Valid
		''' </summary>
		''' <returns></returns>
		''' <remarks>Default: Always true</remarks>
		Public Function IsValid() As Boolean Implements IProductData.IsValid
			Return True
		End Function

		''' <summary>
		''' Default: Always true
		''' </summary>
		Public Overridable Function IsSelectable() As Boolean Implements IProductData.IsSelectable
			Return True
		End Function

		''' <summary>
		''' Default: Always true
		''' </summary>
		Public Overridable Function IsSavable() As Boolean Implements IProductData.IsSavable
			Return True
		End Function

		''' <summary>
		''' for temporary "hooking" of product data in project tree
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable Property Title As String Implements IProductData.Title
			Get
				' The title always follows the plug-in name. Assigned values are ignored.
				Return PlugInName
			End Get
			Set(ByVal value As String)

			End Set
		End Property

		Public Overridable ReadOnly Property ManufacturerInfoText As String Implements IProductData.ManufacturerInfoText
			Get
				' The "{0}" format leaves labels unpadded. Overriding GetProductSpecification also
				' changes this text.
				Return GetProductSpecification("{0}", "")
			End Get
		End Property

		Public Overridable ReadOnly Property OrderCodePresentation As String Implements IProductData.OrderCodePresentation
			Get
				Return ""
			End Get
		End Property

		Public ReadOnly Property PlugInName As String Implements IProductData.PlugInName
			Get
				Return _plugInName
			End Get
		End Property

		Public Overridable Sub SynchronizeWithChild(ByVal child As IData) Implements IProductData.SynchronizeWithChild

		End Sub

		''' <summary>
		''' Sets data derived from Order Code
		''' </summary>
		''' <param name="orderCodeAsString"></param>
		''' <remarks></remarks>
		Public Sub Update(ByVal orderCodeAsString As String) Implements IProductData.Update

		End Sub

		Public Overridable Function IsPrintable() As Boolean Implements IProductData.IsPrintable
			Return True
		End Function

		Public Shared Event InitDone As InitDoneEventHandler

		Public getPrintObjectBridge As Func(Of IData, Object)

		Public Overridable Function GetPrintObject() As Object Implements IProductData.GetPrintObject
			' Requires the report type to be registered beforehand. That type needs a constructor
			' that accepts this instance.
			Dim t = SettingsTransporter.GetFreeProductDataDetailReport
			If t Is Nothing Then Throw New NotSupportedException("Product data didn't finish initialization.")
			Return Activator.CreateInstance(t, Me)
		End Function

		Public Overridable ReadOnly Property ErpCategory As String Implements IProductData.ErpCategory
			Get
				' The first matching type wins, and IOrderCode is tested before IOrdercodeBase.
				' Any other order code gives an empty category.
				If TypeOf Me.Code.OriginalOrderCode Is IOrderCode Then Return New Tools.OrderCode.OrdercodeAdapter(Me.Code.OriginalOrderCode).ProductType.ToString
				If TypeOf Me.Code.OriginalOrderCode Is Tools.Interchange.OrderCode.IOrdercodeBase Then Return DirectCast(Me.Code.OriginalOrderCode, Tools.Interchange.OrderCode.IOrdercodeBase).ProductType.ToString

				Return String.Empty
			End Get
		End Property

		Public Overridable ReadOnly Property Region As Positions.TextRegion Implements IProductData.Region
			Get

			End Get
		End Property

		''' <summary>
		''' is the "semantical name" of the position
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable ReadOnly Property ErpKostenpositionsName As String Implements IProductData.ErpKostenpositionsName
			Get
				Return String.Empty
			End Get
		End Property

		Public Overridable ReadOnly Property ErpOrderCode As String Implements IProductData.ErpOrderCode
			Get
				' ErpOrderCode and SpezialOrderCode both follow OrderCodePresentation, so
				' overriding that one property changes all three.
				Return OrderCodePresentation
			End Get
		End Property

		Public Overridable Function ErpTechnicalData(ByVal positionName As String) As List(Of String) Implements IProductData.ErpTechnicalData
			Return Nothing
		End Function

		Public Overridable ReadOnly Property ErpTechnicalHeader As List(Of String) Implements IProductData.ErpTechnicalHeader
			Get
				Return Nothing
			End Get
		End Property

		Public Overridable Function ErpTechnicalLegend() As List(Of KeyValuePair(Of String, String)) Implements IProductData.ErpTechnicalLegend
			Return New List(Of KeyValuePair(Of String, String))
		End Function

		Public Overridable ReadOnly Property IsExportableToErp As Boolean Implements IProductData.IsExportableToErp
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' Defaults to 0, which makes TotalPrice the price for zero pieces until a quantity is set.
		''' </summary>
		<DataMember()>
		Public Property Quantity As Integer Implements IProductData.Quantity

		''' <summary>
		''' Quantity so represent 100 pieces, i.e. for plugins, that collect negative counted lengths of a multiplier
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		Public Property QuantityFactor As Integer Implements IProductData.QuantityFactor

		<DataMember()>
		Private _price As IPrice
		Public Overridable Property Price As IPrice Implements IProductData.Price
			Get
				Return _price
			End Get
			Set(ByVal value As IPrice)
				_price = value
			End Set
		End Property

		<DataMember()>
		Private _StandardVariant As String
		Public Overridable Property StandardVariant As String Implements IProductData.StandardVariant
			Get
				Return _StandardVariant
			End Get
			Set(ByVal value As String)
				_StandardVariant = value
			End Set
		End Property

		Public Overridable Property CanShowPrices As Boolean Implements IProductData.CanShowPrices
			Get
				Return True
			End Get
			Set(ByVal value As Boolean)

			End Set
		End Property

		Public Overridable Property CanShowActionBar As Boolean Implements IProductData.CanShowActionBar
			Get
				Return True
			End Get
			Set(ByVal value As Boolean)

			End Set
		End Property

		Public Overridable Property CanShowAccessoryControl As Boolean Implements IProductData.CanShowAccessoryControl
			Get
				Return True
			End Get
			Set(ByVal value As Boolean)

			End Set
		End Property

		''' <summary>
		''' specifies whether Accessory Tabs are displayed
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		Public Overridable ReadOnly Property CanShowAccessories As Boolean Implements IProductData.CanShowAccessories
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' the "OrderCode-relevant" Price - used in "MemoEdit"-Title and Message - Ordercode
		''' Type: For Windows Forms, this is a textual Description of the Ordercode - not the price!
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		Public Overridable ReadOnly Property PriceValue As Double Implements IProductData.PriceValue
			Get
				Return Double.NaN
			End Get
		End Property

		Public Overridable ReadOnly Property PriceGroupInternalName As String Implements IProductData.PriceGroupInternalName
			Get
				Return String.Empty
			End Get
		End Property

		Public Overridable Property SpezialPriceGroup As String Implements IProductData.SpezialPriceGroup
			Get
				Return String.Empty
			End Get
			Set(ByVal value As String)

			End Set
		End Property

		Public Overridable Property SpezialPriceValue As Double Implements IProductData.SpezialPriceValue
			Get
				Return Double.NaN
			End Get
			Set(ByVal value As Double)

			End Set
		End Property

		Public Overridable Property SpezialOrderCode As String Implements IProductData.SpezialOrderCode
			Get
				Return OrderCodePresentation
			End Get
			Set(ByVal value As String)

			End Set
		End Property

		Public Overridable Property SpezialModificationFlag As Integer Implements IProductData.SpezialModificationFlag
			Get
				Return 0
			End Get
			Set(ByVal value As Integer)

			End Set
		End Property

		''' <summary>
		''' does the product data allow preliminary text to be entered?
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable ReadOnly Property HasPreliminaryText As Boolean Implements IProductData.HasPreliminaryText
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' what kind of preliminary text is allowed by the pwafern
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable ReadOnly Property PreliminaryTextType As String Implements IProductData.PreliminaryTextType
			Get
				Return Nothing
			End Get
		End Property

		Private _PreliminaryText As String = String.Empty
		''' <summary>
		''' The text is stored even though HasPreliminaryText is False here. PreliminaryText returns
		''' it unchanged.
		''' </summary>
		Public WriteOnly Property SetPreliminaryText As String
			Set(ByVal value As String)
				_PreliminaryText = value
			End Set
		End Property

		Public Overridable ReadOnly Property PreliminaryText As String _
			Implements IProductData.PreliminaryText
			Get
				Return _PreliminaryText
			End Get
		End Property

		''' <summary>
		''' has a (read only?) Property that defines, whether an additional site of product data exists
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable ReadOnly Property HasAdditionalSite As Boolean Implements IProductData.HasAdditionalSite
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' Additional Report Text Area - i.e. Text for Acoustic Data
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable ReadOnly Property ReportText As String Implements IProductData.ReportText
			Get
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' alternative headline in Order Details- returns the position header, if not applicabçe
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		Public Overridable Property OrderDetailsHeadline As String Implements IProductData.OrderDetailsHeadline
			Get
				Return _OrderDetailsHeadline
			End Get
			Set(ByVal value As String)
				_OrderDetailsHeadline = value
			End Set
		End Property


		Public Overridable Property DisableSpecificationText As Boolean Implements IProductData.DisableSpecificationText
			Get
				Return False
			End Get
			Set(ByVal value As Boolean)

			End Set
		End Property

		''' <summary>
		''' temporary data for ui to be safed to the backend - may contain serial data objects! (data contracts)
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		Public Property WizardData As Object Implements IProductData.WizardData

		''' <summary>
		''' Returns an Object, that would print a Data Report For a Wizard - Form Object or "SessionSettings.CurrentProjectData.WizardData"
		''' </summary>
		''' <returns></returns>
		Public Function GetWizardPrintObject() As Object Implements IProductData.GetWizardPrintObject
			Return Nothing
		End Function

		Public Overridable Sub CreateOrUpdateProductSubItems(ByVal itm As AbstractItem) Implements IProductData.CreateOrUpdateProductSubItems

		End Sub

		Public Overridable Function GetCurrentVolatileProductSubItems() As Dictionary(Of String, IProductData) Implements IProductData.GetCurrentVolatileProductSubItems
			Return Nothing
		End Function

		Public Overridable Function GetAccessoryData() As IAccessoryData Implements IProductData.GetAccessoryData
			Return Nothing
		End Function

		''' <summary>
		''' Is called to collect Sub Items to be removed during deletion
		''' </summary>
		''' <returns></returns>
		Protected Overridable Function GetDeletedSubItems() As IEnumerable(Of Guid) Implements IProductData.GetDeletedSubItems
			Return Nothing
		End Function

		Public Overridable Function GetVDIData() As IVDIData Implements IProductData.GetVDIData
			Return Nothing
		End Function

		''' <summary>
		''' Gives every options table the same four columns. Code that reads rows by column name
		''' depends on these names.
		''' </summary>
		Protected Overridable Function CreateEmptyOptionsTable() As DataTable
			Dim t As New DataTable("OCOptionsTable")

			With t.Columns
				.Add("Titel", GetType(System.String))
				.Add("Part", GetType(System.String))
				.Add("Text", GetType(System.String))
				' OrderCodePart is Int32, so rows must hold whole numbers or DBNull.
				.Add("OrderCodePart", GetType(System.Int32))
			End With

			Return t
		End Function

		Public Overridable Function CreateOptionsTable() As System.Data.DataTable
			' Overrides that replace the rows can call CreateEmptyOptionsTable to keep the same
			' schema.
			Return CreateEmptyOptionsTable()
		End Function

		Public Overridable Function NotifySubIdChanged(ByVal oldId As System.Guid, ByVal newId As System.Guid) As Boolean Implements IProductData.NotifySubIdChanged
			Return False
		End Function

		''' <summary>
		''' Returns a String containing manufacturer informations
		''' Default - Text may be modified/translated, the Row is always added, when the order code is valid, the value itself only, when the Manufacturer is considered "in Legacy" "the others"
		''' </summary>
		''' <param name="columnFormat"></param>
		''' <param name="leadingSpace"></param>
		''' <returns></returns>
		''' <remarks>i.e. String.Format("{0,-35} {1}", "Hersteller", Ordercode.HerstellerAsString)</remarks>
		Public Overridable Function GetProductSpecification(ByVal columnFormat As String, ByVal leadingSpace As String) As String
			Dim s As String = String.Empty
			Dim manufacturerName As String = "FENTARIO SE"
			' Both lookups run first. The branches below then decide which order code type
			' produces text.
			Dim ooc = Code.GetOriginalOrderCode(Of Tools.OrderCode.Ordercode)()
			Dim ioc = Code.GetOriginalOrderCode(Of IOrderCode)()
			' An Ordercode instance gives an empty string, and so does a missing IOrderCode. Only
			' an IOrderCode that is not an Ordercode produces the block below.
			If ooc IsNot Nothing Then

			ElseIf ioc Is Nothing Then

			Else

				' ServiceLocator.Current must be configured before this text is requested.
				Dim ti = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
				s &= ti.Translate("PRODUCT DATA:") & Environment.NewLine
				s &= "TODO" & Environment.NewLine
				s &= Environment.NewLine
				' columnFormat must contain {0}. For example, "{0,-35}" pads the label "Type" with
				' 31 spaces to a width of 35.
				s &= String.Format(columnFormat, ti.Translate("Manufacturer")) & ": " & vbTab & manufacturerName & Environment.NewLine
				s &= String.Format(columnFormat, ti.Translate("Type")) & ": " & ioc.CurrentPresentation & Environment.NewLine

				ti = Nothing
			End If

			Return s
		End Function
		Private Sub Dispose(ByVal disposing As Boolean)
			' A second Dispose call returns here, so RemoveSubscriber runs at most once.
			If _isDisposed Then Exit Sub

			If disposing Then
				' Free other state (managed objects).
				Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
				' Removes the price-channel subscription made in SubscribeOnIdChannel, so the
				' service no longer calls OnPriceChanged on a disposed record.
				If (notificationService IsNot Nothing) Then notificationService.RemoveSubscriber(Me)
			End If

			_isDisposed = True
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			Dispose(True)
			' Dispose(True) already released the subscription, so no finalizer has to do it again.
			GC.SuppressFinalize(Me)
		End Sub

		Public Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
			' OnDeserialized carries no OnDeserialized attribute, so within this class it runs
			' only through this callback. The subscription is restored after deserialization
			' because it is not serialized with the record.
			OnDeserialized(Nothing)
		End Sub

		Private Sub OnDeserialized(context As StreamingContext)
			SubscribeOnIdChannel()
		End Sub

		Private Sub SubscribeOnIdChannel()
			Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
			' Without a notification service, the record simply receives no price updates.
			If notificationService Is Nothing Then Return

			' Removing first means repeated calls, from Id changes or deserialization, never leave
			' two subscriptions.
			notificationService.RemoveSubscriber(Me)
			' Guid.Empty is treated as "no identity", so no channel is opened for it.
			If Id <> Guid.Empty Then
				notificationService.AddSubscriber(Of PriceChangedMessage)(New MsgChannel(Id), AddressOf OnPriceChanged)
			End If
		End Sub

		Protected Overridable Sub OnPriceChanged(ByVal message As PriceChangedMessage)
			' Messages on this Id channel are applied only when their order code matches the
			' current one. Others are ignored.
			If message.Ordercode = Code.OrderCodeAsString Then
				Me.Price = message.Price.CloneDataContract()
			End If
		End Sub

		Public Overridable Function GetProductDataText(ByVal html As Boolean) As String Implements IProductData.GetProductDataText
			Return String.Empty
		End Function

		Public Overridable Function GetTechnicalProperties() As IList(Of ITechnicalProperty) Implements IProductData.GetTechnicalProperties
			Return New List(Of ITechnicalProperty)
		End Function

		Protected Function CreateTechnicalProperty(
			ByVal type As TechnicalPropertyType,
			ByVal typeDiscriminator As TechnicalPropertyTypeDiscriminator,
					   ByVal name As String,
					   ByVal value As Double,
					   ByVal unit As Tools.Interchange.clsUnits.eUnit) As ITechnicalProperty

			' Only the unit name and the rounding are taken from this object.
			Dim units As New Tools.Interchange.clsUnits("DE_m3ph") ' used to calculate the unit name; "DE_m3ph" is only a placeholder and can be any country specific unit
			' The value is first converted into the given unit and then rounded by that unit's own
			' rule.
			Dim convertedValue As Double = units.Round(units.Value(value, unit), unit)
			Dim displayUnit As String = units.Unit(unit)

			Return New TechnicalProperty(type, typeDiscriminator, name, convertedValue, displayUnit)
		End Function

		''' <summary>
		''' Try to find Data within Product Data according to current order code
		''' This is important for "non-reported" Programs, that are converted by Rules into "Reportable" ones
		''' </summary>
		''' <param name="productData"></param>
		''' <returns>currently considered valid product data</returns>
		''' <remarks></remarks>
		Public Overridable Function SynchronizeWithProject(ByVal productData As AbstractItem) As IData Implements IProductData.SynchronizeWithProject
			Return Nothing
		End Function

		<DataMember(EmitDefaultValue:=False, IsRequired:=False)>
		Private _AccessoryGroupId As Guid
		Public Property AccessoryGroupId As Guid Implements IProductData.AccessoryGroupId
			Get
				Return _AccessoryGroupId
			End Get
			Set(ByVal value As Guid)
				_AccessoryGroupId = value
			End Set
		End Property

		<DataMember(EmitDefaultValue:=False, IsRequired:=False)>
		Private _AccessoryId As Guid
		Public Property AccessoryId As Guid Implements IProductData.AccessoryId
			Get
				Return _AccessoryId
			End Get
			Set(ByVal value As Guid)
				_AccessoryId = value
			End Set
		End Property

		''' <summary>
		''' Property is true, if the Product-Data needs protection from Cross Product Modification, when a Project contains Column-Like
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable ReadOnly Property SupportsUndoRedo As Boolean Implements IProductData.SupportsUndoRedo
			Get
				' Undo and Redo throw, so callers must check SupportsUndoRedo and CanUndo or
				' CanRedo first. All three return False here.
				Return False
			End Get
		End Property

		''' <summary>
		''' indicates that there is something that could be undone
		''' </summary>
		Public Overridable ReadOnly Property CanUndo As Boolean Implements IProductData.CanUndo
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' indicates that there is something that could be redone
		''' </summary>
		Public Overridable ReadOnly Property CanRedo As Boolean Implements IProductData.CanRedo
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' the name of the predecessor product
		''' </summary>
		Public Property IsConvertedFrom As String Implements IProductData.IsConvertedFrom
			Get
				' Always Nothing. Assigned values are discarded.
				Return Nothing
			End Get
			Set(ByVal value As String)

			End Set
		End Property

		Public Overridable Function Undo() As Boolean Implements IProductData.Undo
			Throw New NotSupportedException
		End Function

		Public Overridable Function Redo() As Boolean Implements IProductData.Redo
			Throw New NotSupportedException
		End Function
	End Class
End Namespace
