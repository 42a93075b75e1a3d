' Holds the user's inputs for one silencer selection: the product names, an order code, a filter
' that decides which products appear in the results, and the acoustic, aerodynamic and dimension
' limits. The outer class owns one FilterDataObject and one ProductSelectionDataObject. It
' subscribes to their PropertyChanged in the constructor and re-raises each change under the same
' name, and its IsDirty combines both child flags with its own. The constructor seeds the limits
' from settings and SilencersDataProvider, then, for non-wizard selections, derives category and
' type from a node name. Inside ProductSelectionDataObject, changing category, type or the
' resonance-only flag recalculates the dimension and aerodynamic ranges, and
' GetProductSelectionData copies the resulting state into a ProductSelectionData snapshot.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Core.Services
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

''' <summary>
''' Data class including all user data of this application.
''' </summary>
<Serializable>
<DataContract>
Public Class SilencersSelectionData
	Implements INotifyPropertyChanged

	#Region " PROPERTIES "

	''' <summary>
	''' The flag has no DataMember and is NonSerialized, so a restored instance starts with it False
	''' and becomes dirty only through later changes.
	''' </summary>
	<NonSerialized>
	Private _isDirty As Boolean = False

	''' <summary>
	''' Get a flag value if someone changes the data.
	''' </summary>
	Public ReadOnly Property IsDirty As Boolean
		Get
			' The outer object counts as dirty when either child is dirty, even if none of its own
			' properties changed. The children are checked first, so _isDirty decides only when
			' both children are clean.
			If _FilterData.IsDirty Then
				Return True
			ElseIf _ProductSelectionData.IsDirty Then
				Return True
			Else
				Return _isDirty
			End If
		End Get
	End Property

	''' <summary>
	''' Reset the IsDirty flag manually. This should be avoided in the future.
	''' </summary>
	Public Sub ResetDirty()
		' All three flags are cleared. Clearing only _isDirty would leave IsDirty True while a
		' child still holds its own flag.
		_FilterData.ResetDirty()
		_ProductSelectionData.ResetDirty()
		_isDirty = False
	End Sub

	<DataMember>
	Private _OrderCode As SilencersOrderCode

	Public Property OrderCode As SilencersOrderCode
		Get
			Return _OrderCode
		End Get
		Set
			' While the field is Nothing, any assignment is stored and raises PropertyChanged,
			' even a second Nothing. Otherwise SilencersOrderCode.Equals decides whether the new
			' value counts as a change.
			If _OrderCode Is Nothing OrElse Not _OrderCode.Equals(value) Then
				_OrderCode = value
				SetDirty("OrderCode")
			End If
		End Set
	End Property

	''' <summary>
	''' Created once in the constructor and never replaced in this class. The read-only property
	''' hands out this same instance, so callers edit it in place.
	''' </summary>
	<DataMember>
	Private _FilterData As FilterDataObject

	Public ReadOnly Property FilterData As FilterDataObject
		Get
			Return _FilterData
		End Get
	End Property

	<DataMember>
	Private _Products As String()

	Public Property Products As String()
		Get
			Return _Products
		End Get
		Set
			' Arrays compare by reference here. A different array with the same names still counts
			' as a change, and reassigning the same array instance does nothing.
			If _Products Is Nothing OrElse Not _Products.Equals(value) Then
				' Call the internal method because direct setting using SetProductAttributes must NOT change the ProductSelectionData
				SetProductsInternal(value)
				SetDirty("Products")
			End If
		End Set
	End Property

	''' <summary>
	''' Spreads one product array to three places: this class keeps the whole array, the selection
	''' object receives only the first name, and the filter receives the whole array. An empty array
	''' throws at products(0). The child setters mark their own dirty flags and raise events, which
	''' the forwarding handlers re-raise from this object.
	''' </summary>
	Private Sub SetProductsInternal(ByVal products As String())
		_Products = products
		' ProductSelectionDataObject.Products is a single String, while FilterDataObject.Products
		' holds the full array.
		_ProductSelectionData.Products = products(0)
		_FilterData.Products = products
	End Sub

	<DataMember>
	Private _ProductSelectionData As ProductSelectionDataObject

	Public ReadOnly Property ProductSelectionData As ProductSelectionDataObject
		Get
			Return _ProductSelectionData
		End Get
	End Property

	''' <summary>
	''' The handler list is created on the first AddHandler and is not serialized. After
	''' deserialization it is Nothing until someone subscribes again, and both RaiseEvent and
	''' RemoveHandler accept that state.
	''' </summary>
	<NonSerialized>
	Private _CalculationSuccededHandlers As List(Of Action(Of Integer, String()))

	Public Custom Event CalculationSucceded As Action(Of Integer, String())
		AddHandler(ByVal value As Action(Of Integer, String()))
			If _CalculationSuccededHandlers Is Nothing Then
				_CalculationSuccededHandlers = New List(Of Action(Of Integer, String()))
			End If
			' The same delegate can be added more than once. It then runs once per registration,
			' and each RemoveHandler removes only one registration, because List.Remove drops the
			' first match.
			_CalculationSuccededHandlers.Add(value)
		End AddHandler
		RemoveHandler(ByVal value As Action(Of Integer, String()))
			If _CalculationSuccededHandlers IsNot Nothing Then
				_CalculationSuccededHandlers.Remove(value)
			End If
		End RemoveHandler
		RaiseEvent(ByVal nCounter As Integer, ByVal sRow As String())
			If _CalculationSuccededHandlers IsNot Nothing Then
				' Handlers run in the order they were added, with the counter and row passed
				' through unchanged. An exception in one handler stops the ones after it.
				For i As Integer = 0 To _CalculationSuccededHandlers.Count - 1
					_CalculationSuccededHandlers(i).Invoke(nCounter, sRow)
				Next
			End If
		End RaiseEvent
	End Event

	''' <summary>
	''' Lets code outside this class raise CalculationSucceded, because RaiseEvent is only allowed
	''' inside the declaring class.
	''' </summary>
	Public Sub OnCalculationSucceded(ByVal nCounter As Integer, ByVal sRow As String())
		RaiseEvent CalculationSucceded(nCounter, sRow)
	End Sub

	''' <summary>
	''' Marked as not required in the data contract, so stored data without this member still
	''' deserializes and leaves the field Nothing.
	''' </summary>
	<DataMember(IsRequired:=False)>
	Private _NewOrderCode As IOrderCode

	''' <summary>
	''' Listeners are not part of the serialized state, so nobody is subscribed after an instance is
	''' restored.
	''' </summary>
	<NonSerialized>
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

	#End Region


	''' <summary>
	''' Initializes a new instance of the <see cref="SilencersSelectionData"/> class.
	''' </summary>
	''' <param name="isWizard">if set to <c>true</c> [is wizard].</param>
	''' <param name="nodename"> The node name from thecatalog for normal selection. The current selection products identified by name the empty string for wizard selection. </param>
	Public Sub New(ByVal isWizard As Boolean, Optional ByVal nodename As String = "")

		' Settings come through the service locator, so an ISettingsService must be registered
		' before any instance is built.
		Dim settings As SettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)()

		'Setting MinMax Values for ProductSelectionData.
		With settings
			' A new ProductSelectionDataObject starts as Splitter/WithCasing (see its InitData).
			' The Type used for the specification lookup just below is therefore WithCasing, not
			' yet the type named by nodename.
			_ProductSelectionData = New ProductSelectionDataObject

			' These go through the property setters, which compare against the InitData
			' placeholders and mark the child dirty on each change. Their events reach nobody,
			' because the forwarding handlers are attached only at the end of this constructor.
			_ProductSelectionData.AirVelocity = .AirVelocity_MinMaxValue
			_ProductSelectionData.SoundPowerLevel = .SoundPowerLevel_MinMaxValue

			_ProductSelectionData.AirPressureDrop = .AirPressureDrop_MinMaxValue

			_ProductSelectionData.AttenuationAt63Hz = .AttenuationAt63Hz_MinMaxValue
			_ProductSelectionData.AttenuationAt125Hz = .AttenuationAt125Hz_MinMaxValue
			_ProductSelectionData.AttenuationAt500Hz = .AttenuationAt500Hz_MinMaxValue
			_ProductSelectionData.AttenuationAt1kHz = .AttenuationAt1kHz_MinMaxValue
			_ProductSelectionData.AttenuationAt2kHz = .AttenuationAt2kHz_MinMaxValue
			_ProductSelectionData.AttenuationAt4kHz = .AttenuationAt4kHz_MinMaxValue
			_ProductSelectionData.AttenuationAt8kHz = .AttenuationAt8kHz_MinMaxValue
		End With
		Dim sil_specificationsByType As SIL_SpecificationsLegacy = SilencersDataProvider.GetSIL_SpecificationsByType(_ProductSelectionData.Type)
		' AirVolumeFlow starts at the default flow for the current type, with bounds from that
		' type's specification. The default is passed as both the first and the last argument.
		_ProductSelectionData.AirVolumeFlow = New MinMaxValue(SilencersDataProvider.DefaultAirVolumeFlow(_ProductSelectionData.Type), sil_specificationsByType.MinAirVolumeFlow, sil_specificationsByType.MaxAirVolumeFlow, SilencersDataProvider.DefaultAirVolumeFlow(_ProductSelectionData.Type))


		' Only non-wizard selections take the product name and category/type from nodename; wizard
		' selections keep the InitData defaults. Products is assigned first because
		' SetCategoryAndTypeFromName reads _Products.
		If Not isWizard Then
			_ProductSelectionData.Products = nodename
			_ProductSelectionData.SetCategoryAndTypeFromName(nodename)
		End If
		' IsWizard is still False while SetCategoryAndTypeFromName runs above, so a category
		' change there does run ResetMinMaxDimensions and ReinitMinMaxAerodynamics.
		_ProductSelectionData.IsWizard = isWizard

		'Setting the FIXED parameter for the types
		Dim nSplitterTyp As AttenuatorType
		' One type per family for the dimension lookups below, so both the splitter and the
		' circular ranges get values whatever the category is. Example: Circular with type Stiff
		' gives WithCasing for the splitter lookups and Stiff for the circular ones. Splitter with
		' WithoutCasing gives WithoutCasing and FlexibleConnection.
		Dim nCircularTyp As AttenuatorType

		If _ProductSelectionData.Category = AttenuatorCategory.Splitter Then
			nSplitterTyp = _ProductSelectionData.Type
			nCircularTyp = AttenuatorType.FlexibleConnection
		Else
			nSplitterTyp = AttenuatorType.WithCasing
			nCircularTyp = _ProductSelectionData.Type
		End If

		' These set the raw fixed flags. The effective HeightIsFixed, WidthIsFixed and
		' LengthIsFixed also report True when air volume flow or attenuation is missing.
		_ProductSelectionData.FixedHeightIsChecked = settings.FixedHeight
		_ProductSelectionData.FixedWidthIsChecked = settings.FixedWidth
		_ProductSelectionData.FixedLengthIsChecked = settings.FixedLength
		_ProductSelectionData.DiameterIsFixed = settings.FixedDiameter
		_ProductSelectionData.CircularLengthIsFixed = settings.FixedCircularLength


		'Setting MinMax Values for Dimensions for ProductSelectionData.
		Dim minSplitterHeight2 = SilencersDataProvider.MinSplitterHeight(nSplitterTyp, False)
		Dim maxSplitterHeight = SilencersDataProvider.MaxSplitterHeight(nSplitterTyp, False)
		' These assignments come after SetCategoryAndTypeFromName, so they replace any ranges its
		' ResetMinMaxDimensions call computed for the node's type.
		_ProductSelectionData.HeightMax = New MinMaxValue(maxSplitterHeight, minSplitterHeight2, maxSplitterHeight, maxSplitterHeight)

		Dim minSplitterWidth2 = SilencersDataProvider.MinSplitterWidth(nSplitterTyp, False)
		Dim maxSplitterWidth = SilencersDataProvider.MaxSplitterWidth(nSplitterTyp, False)
		_ProductSelectionData.WidthMax = New MinMaxValue(maxSplitterWidth, minSplitterWidth2, maxSplitterWidth, maxSplitterWidth)

		Dim minSplitterLength2 = SilencersDataProvider.MinSplitterLength(nSplitterTyp, False)
		Dim maxSplitterLength = SilencersDataProvider.MaxSplitterLength(nSplitterTyp, False)
		_ProductSelectionData.LengthMax = New MinMaxValue(maxSplitterLength, minSplitterLength2, maxSplitterLength, maxSplitterLength)

		Dim minDiameter = SilencersDataProvider.MinDiameter(nCircularTyp)
		Dim maxDiameter = SilencersDataProvider.MaxDiameter(nCircularTyp)
		_ProductSelectionData.DiameterMax = New MinMaxValue(maxDiameter, minDiameter, maxDiameter, maxDiameter)

		Dim minCircularLength2 = SilencersDataProvider.MinCircularLength(nCircularTyp)
		Dim maxCircularLength = SilencersDataProvider.MaxCircularLength(nCircularTyp)
		_ProductSelectionData.CircularLengthMax = New MinMaxValue(maxCircularLength, minCircularLength2, maxCircularLength, maxCircularLength)

		'Set AttenuationAt250Hz
		If _ProductSelectionData.Category = AttenuatorCategory.Splitter Then
			' Splitter node names containing "RKA" (for example "RKA-2014") take the 250 Hz
			' default from the RKA specification, with bounds 0 to 50 and single-band input. Other
			' splitters and all circulars use the settings range and the settings' all-octaves
			' choice.
			If nodename.Contains("RKA") Then
				_ProductSelectionData.AttenuationAt250Hz = New MinMaxValue(SilencersDataProvider.GetSIL_SpecificationsBySerie("RKA").DefAttenuationAt250Hz, 0, 50, SilencersDataProvider.GetSIL_SpecificationsBySerie("RKA").DefAttenuationAt250Hz)
				_ProductSelectionData.SpecifyWholeOctaveBand = False
			Else
				_ProductSelectionData.AttenuationAt250Hz = settings.SplitterAttenuationAt250Hz_MinMaxValue
				_ProductSelectionData.SpecifyWholeOctaveBand = settings.SplitterAllOctavos
			End If
		Else
			_ProductSelectionData.AttenuationAt250Hz = settings.CircularAttenuationAt250Hz_MinMaxValue
			_ProductSelectionData.SpecifyWholeOctaveBand = settings.CircularAllOctavos
		End If


		_FilterData = New FilterDataObject
		' A setting of -1 selects the last entry of Numbers, the translated "unlimited". Any other
		' count is stored in its string form through implicit conversion, so 5 becomes "5".
		If settings.NumberOfResults = -1 Then
			_FilterData.NumberOfSelections = FilterDataObject.Numbers.Last
		Else
			_FilterData.NumberOfSelections = settings.NumberOfResults
		End If

		' Forwarding starts only here, so the events raised while the children were seeded above
		' reach no outer listener. Constructors do not run on deserialization, so a restored
		' instance has no such forwarding.
		AddHandler _ProductSelectionData.PropertyChanged, AddressOf OnDataPropertyChanged
		AddHandler _FilterData.PropertyChanged, AddressOf OnDataPropertyChanged
	End Sub

	''' <summary>
	''' Delegates to the non-wizard constructor with products(0) as the node name, so category and
	''' type come from that first name. An empty array throws before anything is built.
	''' </summary>
	Public Sub New(ByVal products As String())
		' our data is always created for the first product of the sequence of products
		' but we have to add all these products to our products array
		Me.New(False, products(0))

		' Products should NOT use the property setter as this would change the ProductSelectionData!
		SetProductsInternal(products)
	End Sub

	''' <summary>
	''' Sets the dirty.
	''' </summary>
	''' <param name="nameOfChangedProperty">The name of changed property.</param>
	Private Sub SetDirty(ByVal nameOfChangedProperty As String)
		' Only the outer flag is set here. Child changes set their own flags and reach this class
		' only through OnDataPropertyChanged, which leaves _isDirty untouched.
		_isDirty = True
		RaisePropertyChanged(nameOfChangedProperty)
	End Sub

	''' <summary>
	''' Called when [data property changed].
	''' </summary>
	''' <param name="sender">The sender.</param>
	''' <param name="e">The <see cref="PropertyChangedEventArgs"/> instance containing the event data.</param>
	Private Sub OnDataPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
		' Re-raises the event with this object as sender, so listeners see the property name but
		' not which child changed. A name such as "Products" can come from either child or from
		' this class.
		RaisePropertyChanged(e.PropertyName)
	End Sub

	Private Sub RaisePropertyChanged(ByVal nameOfChangedProperty As String)
		' If no handler is attached, RaiseEvent does nothing.
		RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(nameOfChangedProperty))
	End Sub


	''' <summary>
	''' Gets selection form gui.
	''' </summary>
	Public Function GetProductSelectionData() As ProductSelectionData

		' Products comes from the outer array of all names; every other member comes from the
		' child. HeightIsFixed, WidthIsFixed and LengthIsFixed are read through their effective
		' getters, while the FixedXIsChecked members carry the raw checkbox flags, so the two can
		' differ in the snapshot.
		Dim setData As New ProductSelectionData() With {
			.Products = Products,
			.AirVelocity = ProductSelectionData.AirVelocity,
			.AirVelocityValue = ProductSelectionData.AirVelocityValue,
			.AirPressureDrop = ProductSelectionData.AirPressureDrop,
			.AirPressureDropValue = ProductSelectionData.AirPressureDropValue,
			.AirVolumeFlow = ProductSelectionData.AirVolumeFlow,
			.AirVolumeFlowValue = ProductSelectionData.AirVolumeFlowValue,
			.AttenuationAt63Hz = ProductSelectionData.AttenuationAt63Hz,
			.AttenuationAt63HzValue = ProductSelectionData.AttenuationAt63HzValue,
			.AttenuationAt125Hz = ProductSelectionData.AttenuationAt125Hz,
			.AttenuationAt125HzValue = ProductSelectionData.AttenuationAt125HzValue,
			.AttenuationAt250Hz = ProductSelectionData.AttenuationAt250Hz,
			.AttenuationAt250HzValue = ProductSelectionData.AttenuationAt250HzValue,
			.AttenuationAt500Hz = ProductSelectionData.AttenuationAt500Hz,
			.AttenuationAt500HzValue = ProductSelectionData.AttenuationAt500HzValue,
			.AttenuationAt1kHz = ProductSelectionData.AttenuationAt1kHz,
			.AttenuationAt1kHzValue = ProductSelectionData.AttenuationAt1kHzValue,
			.AttenuationAt2kHz = ProductSelectionData.AttenuationAt2kHz,
			.AttenuationAt2kHzValue = ProductSelectionData.AttenuationAt2kHzValue,
			.AttenuationAt4kHz = ProductSelectionData.AttenuationAt4kHz,
			.AttenuationAt4kHzValue = ProductSelectionData.AttenuationAt4kHzValue,
			.AttenuationAt8kHz = ProductSelectionData.AttenuationAt8kHz,
			.AttenuationAt8kHzValue = ProductSelectionData.AttenuationAt8kHzValue,
			.Category = ProductSelectionData.Category,
			.CircularLengthIsFixed = ProductSelectionData.CircularLengthIsFixed,
			.CircularLengthMax = ProductSelectionData.CircularLengthMax,
			.CircularLengthMaxValue = ProductSelectionData.CircularLengthMaxValue,
			.DiameterIsFixed = ProductSelectionData.DiameterIsFixed,
			.DiameterMax = ProductSelectionData.DiameterMax,
			.DiameterMaxValue = ProductSelectionData.DiameterMaxValue,
			.FixedHeightIsChecked = ProductSelectionData.FixedHeightIsChecked,
			.FixedLengthIsChecked = ProductSelectionData.FixedLengthIsChecked,
			.FixedWidthIsChecked = ProductSelectionData.FixedWidthIsChecked,
			.HeightIsFixed = ProductSelectionData.HeightIsFixed,
			.HeightMax = ProductSelectionData.HeightMax,
			.HeightMaxValue = ProductSelectionData.HeightMaxValue,
			.LengthIsFixed = ProductSelectionData.LengthIsFixed,
			.LengthMax = ProductSelectionData.LengthMax,
			.LengthMaxValue = ProductSelectionData.LengthMaxValue,
			.SoundPowerLevel = ProductSelectionData.SoundPowerLevel,
			.SoundPowerLevelValue = ProductSelectionData.SoundPowerLevelValue,
			.SpecifyWholeOctaveBand = ProductSelectionData.SpecifyWholeOctaveBand,
			.Type = ProductSelectionData.Type,
			.UseResonanceAttenuatorsOnly = ProductSelectionData.UseResonanceAttenuatorsOnly,
			.WidthIsFixed = ProductSelectionData.WidthIsFixed,
			.WidthMax = ProductSelectionData.WidthMax,
			.WidthMaxValue = ProductSelectionData.WidthMaxValue,
			.WithPerfPlate = ProductSelectionData.WithPerfPlate,
			.WithAngleFrame = ProductSelectionData.WithAngleFrame
		}

		Return setData

	End Function


#Region "classes"


	''' <summary>
	''' Tracks which of the products are excluded from the results and how many results to show.
	''' Exclusions are stored as a list of names, so any name not in that list counts as selected.
	''' </summary>
	<Serializable>
	<DataContract>
	Public Class FilterDataObject
		Implements INotifyPropertyChanged

		<NonSerialized>
		Private _isDirty As Boolean = False

		''' <summary>
		''' Get a flag value if someone changes the data.
		''' </summary>
		Public ReadOnly Property IsDirty As Boolean
			Get
				Return _isDirty
			End Get
		End Property

		''' <summary>
		''' Reset the IsDirty flag manually. This should be avoided in the future.
		''' </summary>
		Public Sub ResetDirty()
			_isDirty = False
		End Sub

		Public Sub New()
			InitData()
		End Sub

		''' <summary>
		''' The exclusion list is created only when it is missing, which lets the same routine run
		''' before deserialization. The serializer then replaces the list with stored content if the
		''' data contains it.
		''' </summary>
		Private Sub InitData()
			If _NotSelectedProducts Is Nothing Then _NotSelectedProducts = New List(Of String)
		End Sub

		''' <summary>
		''' Deserialization skips the constructor, so this callback creates the list before the
		''' stored members are applied.
		''' </summary>
		<OnDeserializing> _
		Private Sub OnDeserializing(ByVal context As StreamingContext)
			InitData()
		End Sub

		Public ReadOnly Property AllowedProducts As List(Of String)
			Get
				Dim result As New List(Of String)
				' Returns a new list on each call holding every entry of Products that is not
				' excluded. Products must be set, since the enumeration throws on Nothing.
				result.AddRange(Me._Products.Where(Function(p) Not _NotSelectedProducts.Contains(p)))

				Return result
			End Get
		End Property

		<DataMember>
		Private _NumberOfSelections As String

		Public Property NumberOfSelections As String
			Get
				Return _NumberOfSelections
			End Get
			Set
				' A change is recognised when the field goes from Nothing to a value, or when
				' String.Equals reports a different text.
				If (_NumberOfSelections Is Nothing AndAlso value IsNot Nothing) OrElse Not _NumberOfSelections.Equals(value) Then
					_NumberOfSelections = value
					SetDirty("NumberOfSelections")
				End If
			End Set
		End Property

		''' <summary>
		''' Shared cache, built on first access and kept for the life of the process. The texts
		''' reflect the language active at that first call.
		''' </summary>
		Private Shared _Numbers As String() = Nothing

		Public Shared ReadOnly Property Numbers As String()
			Get
				If _Numbers Is Nothing Then
					Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
					' Five choices in fixed order. A settings value of -1 in the outer constructor
					' maps to the last one.
					_Numbers = New String() {ts.Translate("1"), ts.Translate("2"), ts.Translate("5"), ts.Translate("10"), ts.Translate("unlimited")}
				End If

				Return _Numbers
			End Get
		End Property

		<DataMember>
		Private _NotSelectedProducts As List(Of String)

		''' <summary>
		''' A product counts as selected unless its name is in the exclusion list. The setter raises
		''' "NotSelectedProducts" only when membership actually changes, so repeated assignments
		''' stay silent.
		''' </summary>
		Public Property ProductIsSelected(ByVal name As String) As Boolean
			Get
				Return Not _NotSelectedProducts.Contains(name)
			End Get
			Set
				If value Then
					If _NotSelectedProducts.Contains(name) Then
						' Add below runs only when the name is absent, so the list holds each name
						' at most once and a single Remove fully re-selects it.
						_NotSelectedProducts.Remove(name)
						SetDirty("NotSelectedProducts")
					End If
				Else
					If Not _NotSelectedProducts.Contains(name) Then
						_NotSelectedProducts.Add(name)
						SetDirty("NotSelectedProducts")
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Gives the position of the name in Products, or -1 when the name is absent.
		''' </summary>
		Private ReadOnly Property ProductIndex(ByVal name As String) As Integer
			Get
				Return Array.IndexOf(Of String)(Products, name)
			End Get
		End Property

		<DataMember>
		Private _Products As String()

		Public Property Products As String()
			Get
				Return _Products
			End Get
			Set
				' Arrays compare by reference, as in the outer Products setter.
				If _Products Is Nothing OrElse Not _Products.Equals(value) Then
					_Products = value
					SetDirty("Products")
				End If
			End Set
		End Property

		''' <summary>
		''' First every product is excluded, then a subset is re-included based on nodeName: the
		''' exact product if it is listed, a fixed pair or trio for the group names, otherwise all
		''' products. Products must be set. Each toggle raises its own event. Example: Products
		''' {"MSA","XSA","MKA"} with nodeName "SplitterAttenuators" leaves MSA and XSA selected and
		''' MKA excluded.
		''' </summary>
		Friend Sub SetPreselection(ByVal nodeName As String)
			' prepare the Default-Selection
			For Each p As String In Products
				ProductIsSelected(p) = False
			Next

			' Find the information which products could be considered for filtering
			' disable all products except:
			If Products.Contains(nodeName) Then
				' each product
				ProductIsSelected(nodeName) = True
			ElseIf nodeName = "AttenuatorsWithCasing" OrElse nodeName = "SplitterAttenuators" Then
				' MSA, XSA
				ProductIsSelected("MSA") = True
				' Re-including a name that was never in Products finds it absent from the
				' exclusion list and changes nothing.
				ProductIsSelected("XSA") = True
			ElseIf nodeName = "AttenuatorsWithOutCasing" Then
				' RKA Series
				ProductIsSelected("MKA") = True
				ProductIsSelected("XKA") = True
				ProductIsSelected("RKA") = True
			Else
				'default
				For Each p As String In Products
					ProductIsSelected(p) = True
				Next

			End If
		End Sub

		''' <summary>
		''' Same pattern as the outer class: set the flag, then raise an event named by the caller.
		''' </summary>
		Private Sub SetDirty(ByVal nameOfChangedProperty As String)
			_isDirty = True
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(nameOfChangedProperty))
		End Sub

		<NonSerialized>
		Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	End Class

	''' <summary>
	''' The detailed criteria for one attenuator family. Several of its setters cascade into
	''' recalculating ranges and resetting defaults.
	''' </summary>
	<Serializable>
	<DataContract()>
	Public Class ProductSelectionDataObject
		Implements INotifyPropertyChanged

		<NonSerialized>
		Private _isDirty As Boolean = False

		Public ReadOnly Property IsDirty As Boolean
			Get
				Return _isDirty
			End Get
		End Property

		''' <summary>
		''' Not persisted, so a restored object reports False until IsWizard is set again.
		''' </summary>
		<NonSerialized>
		Private _isWizard As Boolean = False

		''' <summary>
		''' Raises no event and does not mark the object dirty. It only decides whether the Category
		''' setter recalculates ranges.
		''' </summary>
		Public Property IsWizard As Boolean
			Get
				Return _isWizard
			End Get
			Set
				_isWizard = Value
			End Set
		End Property

		Public Sub ResetDirty()
			_isDirty = False
		End Sub

		Public Sub New()
			InitData()
		End Sub

		''' <summary>
		''' Category, Type and the flags are always overwritten, but the MinMaxValue fields are
		''' created only when missing. When this runs from OnDeserializing, the serializer then
		''' overwrites these defaults with stored values where present.
		''' </summary>
		Private Sub InitData()
			'Set the default values.
			_Category = AttenuatorCategory.Splitter
			_Type = AttenuatorType.WithCasing
			_UseResonanceAttenuatorsOnly = False

			If _AirVolumeFlow Is Nothing Then _AirVolumeFlow = New MinMaxValue
			If _HeightMax Is Nothing Then _HeightMax = New MinMaxValue
			If _LengthMax Is Nothing Then _LengthMax = New MinMaxValue
			If _WidthMax Is Nothing Then _WidthMax = New MinMaxValue
			If _DiameterMax Is Nothing Then _DiameterMax = New MinMaxValue
			If _CircularLengthMax Is Nothing Then _CircularLengthMax = New MinMaxValue

			If _AirPressureDrop Is Nothing Then _AirPressureDrop = New MinMaxValue
			If _AirVelocity Is Nothing Then _AirVelocity = New MinMaxValue
			If _SoundPowerLevel Is Nothing Then _SoundPowerLevel = New MinMaxValue

			If _AttenuationAt63Hz Is Nothing Then _AttenuationAt63Hz = New MinMaxValue
			If _AttenuationAt125Hz Is Nothing Then _AttenuationAt125Hz = New MinMaxValue
			If _AttenuationAt250Hz Is Nothing Then _AttenuationAt250Hz = New MinMaxValue
			If _AttenuationAt500Hz Is Nothing Then _AttenuationAt500Hz = New MinMaxValue
			If _AttenuationAt1kHz Is Nothing Then _AttenuationAt1kHz = New MinMaxValue
			If _AttenuationAt2kHz Is Nothing Then _AttenuationAt2kHz = New MinMaxValue
			If _AttenuationAt4kHz Is Nothing Then _AttenuationAt4kHz = New MinMaxValue
			If _AttenuationAt8kHz Is Nothing Then _AttenuationAt8kHz = New MinMaxValue

			_SpecifyWholeOctaveBand = False
			_WithPerfPlate = False
			_WithAngleFrame = False
		End Sub

		''' <summary>
		''' Deserialization skips the constructor, so the defaults and the non-Nothing ranges the
		''' setters rely on come from here.
		''' </summary>
		<OnDeserializing> _
		Private Sub OnDeserializing(ByVal context As StreamingContext)
			InitData()
		End Sub

		<DataMember>
		Private _Products As String

		Public Property Products As String
			Get
				Return _Products
			End Get
			Set
				' Unlike the range setters, this one accepts a Nothing field; assigning Nothing
				' while the field is already Nothing still raises.
				If _Products Is Nothing OrElse Not _Products.Equals(value) Then
					_Products = value
					SetDirty("Products")
				End If
			End Set
		End Property

		' Air Pressure Drop
		<DataMember>
		Private _AirPressureDrop As MinMaxValue

		Public Property AirPressureDrop As MinMaxValue
			Get
				Return _AirPressureDrop
			End Get
			Set(value As MinMaxValue)
				' The range setters call Equals on the current field, which InitData keeps
				' non-Nothing. Whether two ranges are equal is decided by MinMaxValue.Equals.
				If Not _AirPressureDrop.Equals(value) Then
					_AirPressureDrop = value
					SetDirty("AirPressureDrop")
				End If
			End Set
		End Property

		''' <summary>
		''' The ...Value properties write into the existing range object instead of replacing it, so
		''' every holder of that object sees the new value. They raise a name ending in "Value",
		''' distinct from the range property's name.
		''' </summary>
		Public Property AirPressureDropValue As Double
			Get
				Return _AirPressureDrop.Value
			End Get
			Set(value As Double)
				' Double.Equals treats NaN as equal to NaN, so assigning NaN over NaN raises
				' nothing.
				If Not _AirPressureDrop.Value.Equals(value) Then
					_AirPressureDrop.Value = value
					SetDirty("AirPressureDropValue")
				End If
			End Set
		End Property


		' Air Velocity
		<DataMember>
		Private _AirVelocity As MinMaxValue

		Public Property AirVelocity As MinMaxValue
			Get
				Return _AirVelocity
			End Get
			Set(value As MinMaxValue)
				If Not _AirVelocity.Equals(value) Then
					_AirVelocity = value
					SetDirty("AirVelocity")
				End If
			End Set
		End Property

		Public Property AirVelocityValue As Double
			Get
				Return _AirVelocity.Value
			End Get
			Set(value As Double)
				If Not _AirVelocity.Value.Equals(value) Then
					_AirVelocity.Value = value
					SetDirty("AirVelocityValue")
				End If
			End Set
		End Property


		' Air Volume
		<DataMember>
		Private _AirVolumeFlow As MinMaxValue

		Public Property AirVolumeFlow As MinMaxValue
			Get
				Return _AirVolumeFlow
			End Get
			Set(value As MinMaxValue)
				If Not _AirVolumeFlow.Equals(value) Then
					_AirVolumeFlow = value
					SetDirty("AirVolumeFlow")
				End If
			End Set
		End Property

		Public Property AirVolumeFlowValue As Double
			Get
				Return _AirVolumeFlow.Value
			End Get
			Set(value As Double)
				If Not _AirVolumeFlow.Value.Equals(value) Then
					_AirVolumeFlow.Value = value
					SetDirty("AirVolumeFlowValue")
				End If
			End Set
		End Property


		''' <summary>
		''' Needs a real positive flow and, for WithoutCasing, a usable width. Example: a value of
		''' NaN or 0 gives False; 3000 with type WithCasing gives True.
		''' </summary>
		Public ReadOnly Property AirVolumeFlowIsGiven As Boolean
			Get
				Return Not Double.IsNaN(_AirVolumeFlow.Value) AndAlso _AirVolumeFlow.Value > 0 AndAlso IsWidthAvailable
			End Get
		End Property

		' Circular Length
		<DataMember>
		Private _CircularLengthIsFixed As Boolean

		Public Property CircularLengthIsFixed As Boolean
			Get
				Return _CircularLengthIsFixed
			End Get
			Set
				If Not _CircularLengthIsFixed.Equals(value) Then
					_CircularLengthIsFixed = value
					SetDirty("CircularLengthIsFixed")
				End If
			End Set
		End Property

		<DataMember>
		Private _CircularLengthMax As MinMaxValue

		Public Property CircularLengthMax As MinMaxValue
			Get
				Return _CircularLengthMax
			End Get
			Set(value As MinMaxValue)
				If Not _CircularLengthMax.Equals(value) Then
					_CircularLengthMax = value
					SetDirty("CircularLengthMax")
				End If
			End Set
		End Property

		Public Property CircularLengthMaxValue As Double
			Get
				Return _CircularLengthMax.Value
			End Get
			Set(value As Double)
				If Not _CircularLengthMax.Value.Equals(value) Then
					_CircularLengthMax.Value = value
					SetDirty("CircularLengthMaxValue")
				End If
			End Set
		End Property

		' Diameter
		<DataMember>
		Private _DiameterMax As MinMaxValue

		Public Property DiameterMax As MinMaxValue
			Get
				Return _DiameterMax
			End Get
			Set(value As MinMaxValue)
				If Not _DiameterMax.Equals(value) Then
					_DiameterMax = value
					SetDirty("DiameterMax")
				End If
			End Set
		End Property

		Public Property DiameterMaxValue As Double
			Get
				Return _DiameterMax.Value
			End Get
			Set(value As Double)
				If Not _DiameterMax.Value.Equals(value) Then
					_DiameterMax.Value = value
					SetDirty("DiameterMaxValue")
				End If
			End Set
		End Property

		<DataMember>
		Private _DiameterIsFixed As Boolean

		Public Property DiameterIsFixed As Boolean
			Get
				Return _DiameterIsFixed
			End Get
			Set
				If Not _DiameterIsFixed.Equals(value) Then
					_DiameterIsFixed = value
					SetDirty("DiameterIsFixed")
				End If
			End Set
		End Property

		''' <summary>
		''' Whole-octave input is offered only when the selection is not limited to resonance
		''' attenuators.
		''' </summary>
		Public ReadOnly Property EnableSpecifyWholeOctaveBand As Boolean
			Get
				Return Not _UseResonanceAttenuatorsOnly
			End Get
		End Property

		<DataMember>
		Private _HeightIsFixed As Boolean

		Public Property HeightIsFixed As Boolean
			Get
				' The getter reports the effective flag: without a usable air volume flow, height
				' counts as fixed even when unchecked. The setter writes the raw field without an
				' event or dirty flag; FixedHeightIsChecked changes the same field with
				' notification.
				Return _HeightIsFixed OrElse (Not AirVolumeFlowIsGiven)
			End Get
			Set
				_HeightIsFixed = value
			End Set
		End Property

		<DataMember>
		Private _LengthIsFixed As Boolean

		Public Property LengthIsFixed As Boolean
			Get
				' Length counts as fixed whenever no involved octave band has a positive
				' attenuation. The setter is silent, like HeightIsFixed's.
				Return _LengthIsFixed OrElse (Not AttenuationIsGiven)
			End Get
			Set
				_LengthIsFixed = value
			End Set
		End Property

		<DataMember>
		Private _WidthIsFixed As Boolean

		Public Property WidthIsFixed As Boolean
			Get
				' Width follows the same rule as height: it is forced fixed while
				' AirVolumeFlowIsGiven is False.
				Return _WidthIsFixed OrElse (Not AirVolumeFlowIsGiven)
			End Get
			Set
				_WidthIsFixed = value
			End Set
		End Property

		''' <summary>
		''' Exposes the raw checkbox state, unaffected by AirVolumeFlowIsGiven. It shares its field
		''' with HeightIsFixed.
		''' </summary>
		Public Property FixedHeightIsChecked As Boolean
			Get
				Return _HeightIsFixed
			End Get
			Set
				If Not _HeightIsFixed.Equals(value) Then
					_HeightIsFixed = value
					SetDirty("FixedHeightIsChecked")
				End If
			End Set
		End Property

		Public Property FixedLengthIsChecked As Boolean
			Get
				Return _LengthIsFixed
			End Get
			Set
				If Not _LengthIsFixed.Equals(value) Then
					_LengthIsFixed = value
					SetDirty("FixedLengthIsChecked")
				End If
			End Set
		End Property

		Public Property FixedWidthIsChecked As Boolean
			Get
				Return _WidthIsFixed
			End Get
			Set
				If Not _WidthIsFixed.Equals(value) Then
					_WidthIsFixed = value
					SetDirty("FixedWidthIsChecked")
				End If
			End Set
		End Property

		<DataMember>
		Private _HeightMax As MinMaxValue

		Public Property HeightMax As MinMaxValue
			Get
				Return _HeightMax
			End Get
			Set(value As MinMaxValue)
				If Not _HeightMax.Equals(value) Then
					_HeightMax = value
					SetDirty("HeightMax")
				End If
			End Set
		End Property

		Public Property HeightMaxValue As Double
			Get
				Return _HeightMax.Value
			End Get
			Set(value As Double)
				If Not _HeightMax.Equals(value) AndAlso Not _HeightMax.Value.Equals(value) Then
					_HeightMax.Value = value
					SetDirty("HeightMaxValue")
				End If
			End Set
		End Property

		''' <summary>
		''' The Involve flags pick the octave bands that count toward AttenuationIsGiven. 250 Hz
		''' counts always, 63 and 125 Hz also count in resonance-only mode, and 500 Hz to 8 kHz
		''' count only with whole-octave input. Each one also requires IsWidthAvailable.
		''' </summary>
		Public ReadOnly Property InvolveAttenuationAt125Hz As Boolean
			Get
				Return (_SpecifyWholeOctaveBand OrElse _UseResonanceAttenuatorsOnly) AndAlso IsWidthAvailable
			End Get
		End Property

		Public ReadOnly Property InvolveAttenuationAt1kHz As Boolean
			Get
				Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
			End Get
		End Property

		Public ReadOnly Property InvolveAttenuationAt250Hz As Boolean
			Get
				Return IsWidthAvailable
			End Get
		End Property

		Public ReadOnly Property InvolveAttenuationAt2kHz As Boolean
			Get
				Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
			End Get
		End Property

		Public ReadOnly Property InvolveAttenuationAt4kHz As Boolean
			Get
				Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
			End Get
		End Property

		Public ReadOnly Property InvolveAttenuationAt500Hz As Boolean
			Get
				Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
			End Get
		End Property

		Public ReadOnly Property InvolveAttenuationAt63Hz As Boolean
			Get
				Return (_SpecifyWholeOctaveBand OrElse _UseResonanceAttenuatorsOnly) AndAlso IsWidthAvailable
			End Get
		End Property

		Public ReadOnly Property InvolveAttenuationAt8kHz As Boolean
			Get
				Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
			End Get
		End Property

		''' <summary>
		''' Six types count as circular and two as splitter. SplitterSet passes neither
		''' IsCircularType nor IsSplitterType.
		''' </summary>
		Public ReadOnly Property IsCircularType As Boolean
			Get
				Select Case _Type
					Case AttenuatorType.FlexibleConnection, AttenuatorType.RoundWithRaster, AttenuatorType.Stiff, AttenuatorType.Bulge, AttenuatorType.StiffPlastic, AttenuatorType.Plastic
						Return True
					Case Else
						Return False
				End Select
			End Get
		End Property

		Public ReadOnly Property IsSplitterType As Boolean
			Get
				Select Case _Type
					Case AttenuatorType.WithCasing, AttenuatorType.WithoutCasing
						Return True
					Case Else
						Return False
				End Select
			End Get
		End Property

		Public ReadOnly Property IsSplitterWithoutCasingType As Boolean
			Get
				Select Case _Type
					Case AttenuatorType.WithoutCasing
						Return True
					Case Else
						Return False
				End Select
			End Get
		End Property

		''' <summary>
		''' Width is checked only for WithoutCasing, where a NaN or zero width makes it unavailable;
		''' every other type reports True. Example: WithoutCasing with width 0 gives False, which
		''' also turns off AirVolumeFlowIsGiven and every Involve flag.
		''' </summary>
		Public ReadOnly Property IsWidthAvailable As Boolean
			Get
				Select Case _Type
					Case AttenuatorType.WithoutCasing
						Return Not Double.IsNaN(_WidthMax.Value) AndAlso Not _WidthMax.Value = 0
					Case Else
						Return True
				End Select
			End Get
		End Property

		<DataMember>
		Private _LengthMax As MinMaxValue

		Public Property LengthMax As MinMaxValue
			Get
				Return _LengthMax
			End Get
			Set(value As MinMaxValue)
				If Not _LengthMax.Equals(value) Then
					_LengthMax = value
					SetDirty("LengthMax")
				End If
			End Set
		End Property

		Public Property LengthMaxValue As Double
			Get
				Return _LengthMax.Value
			End Get
			Set(value As Double)
				If Not _LengthMax.Value.Equals(value) Then
					_LengthMax.Value = value
					SetDirty("LengthMaxValue")
				End If
			End Set
		End Property

		<DataMember>
		Private _SkipProductSelection As Boolean

		Public ReadOnly Property SkipProductSelection As Boolean
			Get
				Return _SkipProductSelection
			End Get
		End Property

		''' <summary>
		''' A method rather than a property setter; it raises "SkipProductSelection" only when the
		''' value changes.
		''' </summary>
		Public Sub SetSkipProductSelection(ByVal value As Boolean)
			If Not _SkipProductSelection.Equals(value) Then
				_SkipProductSelection = value
				SetDirty("SkipProductSelection")
			End If
		End Sub

		<DataMember>
		Private _UseResonanceAttenuatorsOnly As Boolean

		Public Property UseResonanceAttenuatorsOnly As Boolean
			Get
				Return _UseResonanceAttenuatorsOnly
			End Get
			Set(ByVal value As Boolean)
				' Settings are read on every assignment, even when the value does not change.
				Dim settings As SettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)()

				If Not _UseResonanceAttenuatorsOnly = value Then

					_UseResonanceAttenuatorsOnly = value

					'If _UseResonanceAttenuatorsOnly = value = True -> The common value will be "RKA" else "MKA" or "XKA"
					If _UseResonanceAttenuatorsOnly Then
						' Writes _Type directly, because the Type setter resets
						' UseResonanceAttenuatorsOnly to False and would undo this change.
						' Whole-octave input is switched off along with it.
						_Type = AttenuatorType.WithoutCasing
						_SpecifyWholeOctaveBand = False
						' Switching on sets the 250 Hz value to the RKA series default, and
						' switching off restores the settings default for the current category.
						' Only Value changes here; the bounds stay as they were.
						_AttenuationAt250Hz.Value = SilencersDataProvider.GetSIL_SpecificationsBySerie("RKA").DefAttenuationAt250Hz
					Else
						If _Category = AttenuatorCategory.Splitter Then
							_AttenuationAt250Hz.Value = settings.SplitterAttenuationAt250Hz
						Else
							_AttenuationAt250Hz.Value = settings.CircularAttenuationAt250Hz
						End If
					End If

					' changing this property can add/remove types
					ResetMinMaxDimensions()
					' Ranges are recomputed with the new flag and the aerodynamic values are only
					' clamped (all three False). The property's own event is raised after the
					' events from these two calls.
					ReinitMinMaxAerodynamics(False, False, False)

					SetDirty("UseResonanceAttenuatorsOnly")
				End If
			End Set
		End Property

		Public ReadOnly Property UseSplitter As Boolean
			Get
				Return _Category = AttenuatorCategory.Splitter
			End Get
		End Property

		Public ReadOnly Property UseSplitterWithCasing As Boolean
			Get
				Return _Category = AttenuatorCategory.Splitter AndAlso _Type = AttenuatorType.WithCasing
			End Get
		End Property

		Public ReadOnly Property UseSplitterWithoutCasing As Boolean
			Get
				' Both UseSplitterWithoutCasing and UseSplitterSet exclude resonance-only mode.
				' Since that mode forces WithoutCasing, none of the three splitter Use flags is
				' True while it is on.
				Return _Category = AttenuatorCategory.Splitter AndAlso _Type = AttenuatorType.WithoutCasing AndAlso Not _UseResonanceAttenuatorsOnly
			End Get
		End Property

		Public ReadOnly Property UseSplitterSet As Boolean
			Get
				Return _Category = AttenuatorCategory.Splitter AndAlso _Type = AttenuatorType.SplitterSet AndAlso Not _UseResonanceAttenuatorsOnly
			End Get
		End Property

		Public ReadOnly Property UseCircular As Boolean
			Get
				Return _Category = AttenuatorCategory.Circular
			End Get
		End Property

		Public ReadOnly Property UseCircularFlexible As Boolean
			Get
				Return _Category = AttenuatorCategory.Circular AndAlso _Type = AttenuatorType.FlexibleConnection
			End Get
		End Property

		''' <summary>
		''' The mapping follows the enum values as written: FreeCrossSection checks Stiff,
		''' UseCircularStiff checks RoundWithRaster and WithCenterPod checks Bulge.
		''' </summary>
		Public ReadOnly Property UseCircularFreeCrossSection As Boolean
			Get
				Return _Category = AttenuatorCategory.Circular AndAlso _Type = AttenuatorType.Stiff
			End Get
		End Property

		Public ReadOnly Property UseCircularPlastic As Boolean
			Get
				Return _Category = AttenuatorCategory.Circular AndAlso _Type = AttenuatorType.StiffPlastic
			End Get
		End Property

		Public ReadOnly Property UseCircularStiff As Boolean
			Get
				Return _Category = AttenuatorCategory.Circular AndAlso _Type = AttenuatorType.RoundWithRaster
			End Get
		End Property

		Public ReadOnly Property UseCircularWithCenterPod As Boolean
			Get
				Return _Category = AttenuatorCategory.Circular AndAlso _Type = AttenuatorType.Bulge
			End Get
		End Property

		Public ReadOnly Property ValidCircularLengthValues As Object()
			Get
				' The allowed lengths depend on both the type and the current diameter, so they
				' change whenever DiameterMaxValue changes.
				Return SilencersDataProvider.GetValidLengths(_Type, _DiameterMax.Value)
			End Get
		End Property

		Public ReadOnly Property ValidCircularLengthValues(ByVal serie As String) As Object()
			Get
				' Same lookup for another series' type, still using this object's diameter.
				Return SilencersDataProvider.GetValidLengths(SilencersDataProvider.GetTypeBySerie(serie), _DiameterMax.Value)
			End Get
		End Property

		Public ReadOnly Property ValidDiameterValues As Object()
			Get
				Return SilencersDataProvider.GetValidDiameters(_Type)
			End Get
		End Property

		' Width
		<DataMember>
		Private _WidthMax As MinMaxValue

		Public Property WidthMax As MinMaxValue
			Get
				Return _WidthMax
			End Get
			Set(value As MinMaxValue)
				If Not _WidthMax.Equals(value) Then
					_WidthMax = value
					SetDirty("WidthMax")
				End If
			End Set
		End Property

		Public Property WidthMaxValue As Double
			Get
				Return _WidthMax.Value
			End Get
			Set(value As Double)
				If Not _WidthMax.Value.Equals(value) Then
					_WidthMax.Value = value
					SetDirty("WidthMaxValue")
				End If
			End Set
		End Property

		<DataMember>
		Private _WithPerfPlate As Boolean

		Public Property WithPerfPlate As Boolean
			Get
				Return _WithPerfPlate
			End Get
			Set
				If Not _WithPerfPlate.Equals(value) Then
					_WithPerfPlate = value
					SetDirty("WithPerfPlate")
				End If
			End Set
		End Property

		<DataMember>
		Private _WithAngleFrame As Boolean

		Public Property WithAngleFrame As Boolean
			Get
				Return _WithAngleFrame
			End Get
			Set
				If Not _WithAngleFrame.Equals(value) Then
					_WithAngleFrame = value
					SetDirty("WithAngleFrame")
				End If
			End Set
		End Property

		' Sound Power Level
		<DataMember>
		Private _SoundPowerLevel As MinMaxValue

		Public Property SoundPowerLevel As MinMaxValue
			Get
				Return _SoundPowerLevel
			End Get
			Set(value As MinMaxValue)
				If Not _SoundPowerLevel.Equals(value) Then
					_SoundPowerLevel = value
					SetDirty("SoundPowerLevel")
				End If
			End Set
		End Property


		Public Property SoundPowerLevelValue As Double
			Get
				Return _SoundPowerLevel.Value
			End Get
			Set(value As Double)
				If Not _SoundPowerLevel.Value.Equals(value) Then
					_SoundPowerLevel.Value = value
					SetDirty("SoundPowerLevelValue")
				End If
			End Set
		End Property

		' Attenuation
		' 63 Hz
		<DataMember>
		Private _AttenuationAt63Hz As MinMaxValue

		Public Property AttenuationAt63Hz As MinMaxValue
			Get
				Return _AttenuationAt63Hz
			End Get
			Set(value As MinMaxValue)
				If Not _AttenuationAt63Hz.Equals(value) Then
					_AttenuationAt63Hz = value
					SetDirty("AttenuationAt63Hz")
				End If
			End Set
		End Property

		Public Property AttenuationAt63HzValue As Double
			Get
				Return _AttenuationAt63Hz.Value
			End Get
			Set(value As Double)
				If Not _AttenuationAt63Hz.Value.Equals(value) Then
					_AttenuationAt63Hz.Value = value
					SetDirty("AttenuationAt63HzValue")
				End If
			End Set
		End Property

		'125Hz
		<DataMember>
		Private _AttenuationAt125Hz As MinMaxValue

		Public Property AttenuationAt125Hz As MinMaxValue
			Get
				Return _AttenuationAt125Hz
			End Get
			Set(value As MinMaxValue)
				If Not _AttenuationAt125Hz.Equals(value) Then
					_AttenuationAt125Hz = value
					SetDirty("AttenuationAt125Hz")
				End If
			End Set
		End Property

		Public Property AttenuationAt125HzValue As Double
			Get
				Return _AttenuationAt125Hz.Value
			End Get
			Set(value As Double)
				If Not _AttenuationAt125Hz.Value.Equals(value) Then
					_AttenuationAt125Hz.Value = value
					SetDirty("AttenuationAt125HzValue")
				End If
			End Set
		End Property

		' 250 Hz
		<DataMember>
		Private _AttenuationAt250Hz As MinMaxValue

		Public Property AttenuationAt250Hz As MinMaxValue
			Get
				Return _AttenuationAt250Hz
			End Get
			Set(value As MinMaxValue)
				If Not _AttenuationAt250Hz.Equals(value) Then
					_AttenuationAt250Hz = value
					SetDirty("AttenuationAt250Hz")
				End If
			End Set
		End Property

		Public Property AttenuationAt250HzValue As Double
			Get
				Return _AttenuationAt250Hz.Value
			End Get
			Set(value As Double)
				If Not _AttenuationAt250Hz.Value.Equals(value) Then
					_AttenuationAt250Hz.Value = value
					SetDirty("AttenuationAt250HzValue")
				End If
			End Set
		End Property

		' 500 Hz
		<DataMember>
		Private _AttenuationAt500Hz As MinMaxValue

		Public Property AttenuationAt500Hz As MinMaxValue
			Get
				Return _AttenuationAt500Hz
			End Get
			Set(value As MinMaxValue)
				If Not _AttenuationAt500Hz.Equals(value) Then
					_AttenuationAt500Hz = value
					SetDirty("AttenuationAt500Hz")
				End If
			End Set
		End Property

		Public Property AttenuationAt500HzValue As Double
			Get
				Return _AttenuationAt500Hz.Value
			End Get
			Set(value As Double)
				If Not _AttenuationAt500Hz.Value.Equals(value) Then
					_AttenuationAt500Hz.Value = value
					SetDirty("AttenuationAt500HzValue")
				End If
			End Set
		End Property

		' 1 kHz
		<DataMember>
		Private _AttenuationAt1kHz As MinMaxValue

		Public Property AttenuationAt1kHz As MinMaxValue
			Get
				Return _AttenuationAt1kHz
			End Get
			Set(value As MinMaxValue)
				If Not _AttenuationAt1kHz.Equals(value) Then
					_AttenuationAt1kHz = value
					SetDirty("AttenuationAt1kHz")
				End If
			End Set
		End Property

		Public Property AttenuationAt1kHzValue As Double
			Get
				Return _AttenuationAt1kHz.Value
			End Get
			Set(value As Double)
				If Not _AttenuationAt1kHz.Value.Equals(value) Then
					_AttenuationAt1kHz.Value = value
					SetDirty("AttenuationAt1kHzValue")
				End If
			End Set
		End Property

		' 2 kHz
		<DataMember>
		Private _AttenuationAt2kHz As MinMaxValue

		Public Property AttenuationAt2kHz As MinMaxValue
			Get
				Return _AttenuationAt2kHz
			End Get
			Set(value As MinMaxValue)
				If Not _AttenuationAt2kHz.Equals(value) Then
					_AttenuationAt2kHz = value
					SetDirty("AttenuationAt2kHz")
				End If
			End Set
		End Property

		Public Property AttenuationAt2kHzValue As Double
			Get
				Return _AttenuationAt2kHz.Value
			End Get
			Set(value As Double)
				If Not _AttenuationAt2kHz.Value.Equals(value) Then
					_AttenuationAt2kHz.Value = value
					SetDirty("AttenuationAt2kHzValue")
				End If
			End Set
		End Property

		' 4 kHz
		<DataMember>
		Private _AttenuationAt4kHz As MinMaxValue

		Public Property AttenuationAt4kHz As MinMaxValue
			Get
				Return _AttenuationAt4kHz
			End Get
			Set(value As MinMaxValue)
				If Not _AttenuationAt4kHz.Equals(value) Then
					_AttenuationAt4kHz = value
					SetDirty("AttenuationAt4kHz")
				End If
			End Set
		End Property

		Public Property AttenuationAt4kHzValue As Double
			Get
				Return _AttenuationAt4kHz.Value
			End Get
			Set(value As Double)
				If Not _AttenuationAt4kHz.Value.Equals(value) Then
					_AttenuationAt4kHz.Value = value
					SetDirty("AttenuationAt4kHzValue")
				End If
			End Set
		End Property

		' 8 kHz
		<DataMember>
		Private _AttenuationAt8kHz As MinMaxValue

		Public Property AttenuationAt8kHz As MinMaxValue
			Get
				Return _AttenuationAt8kHz
			End Get
			Set(value As MinMaxValue)
				If Not _AttenuationAt8kHz.Equals(value) Then
					_AttenuationAt8kHz = value
					SetDirty("AttenuationAt8kHz")
				End If
			End Set
		End Property

		Public Property AttenuationAt8kHzValue As Double
			Get
				Return _AttenuationAt8kHz.Value
			End Get
			Set(value As Double)
				If Not _AttenuationAt8kHz.Value.Equals(value) Then
					_AttenuationAt8kHz.Value = value
					SetDirty("AttenuationAt8kHzValue")
				End If
			End Set
		End Property

		Public ReadOnly Property AttenuationIsGiven As Boolean
			Get
				' True as soon as any involved band has a positive value; bands that are not
				' involved are ignored even when set. Example: whole-octave off, not
				' resonance-only, 250 Hz at 0 and 1 kHz at 10 gives False, because only 250 Hz is
				' involved.
				If InvolveAttenuationAt63Hz AndAlso _AttenuationAt63Hz.Value > 0 Then Return True
				If InvolveAttenuationAt125Hz AndAlso _AttenuationAt125Hz.Value > 0 Then Return True
				If InvolveAttenuationAt250Hz AndAlso _AttenuationAt250Hz.Value > 0 Then Return True
				If InvolveAttenuationAt500Hz AndAlso _AttenuationAt500Hz.Value > 0 Then Return True
				If InvolveAttenuationAt1kHz AndAlso _AttenuationAt1kHz.Value > 0 Then Return True
				If InvolveAttenuationAt2kHz AndAlso _AttenuationAt2kHz.Value > 0 Then Return True
				If InvolveAttenuationAt4kHz AndAlso _AttenuationAt4kHz.Value > 0 Then Return True
				If InvolveAttenuationAt8kHz AndAlso _AttenuationAt8kHz.Value > 0 Then Return True

				Return False

			End Get
		End Property

		''' <summary>
		''' Gets or sets the category.
		''' </summary>
		''' <value>
		''' The category.
		''' </value>
		<DataMember>
		Private _Category As AttenuatorCategory

		Public Property Category As AttenuatorCategory
			Get
				Return _Category
			End Get
			Set
				' Settings are fetched before the change check, so they are read on every
				' assignment.
				Dim settings As SettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)()

				If _Category <> Value Then
					' The type that follows is derived from the current product name, not from the
					' new category. It is written to the raw field, so the Type setter's cascade
					' does not run here.
					_Category = Value

					' set the Attenuator-Type depending on the product
					_Type = SilencersDataProvider.GetTypeBySerie(_Products)

					' changing this property can add/remove types
					UseResonanceAttenuatorsOnly = False


					' These lines set the category's 250 Hz and octave defaults in every case,
					' including when the resonance flag was already False and its setter did
					' nothing.
					If _Category = AttenuatorCategory.Splitter Then
						_AttenuationAt250Hz.Value = settings.SplitterAttenuationAt250Hz
						_SpecifyWholeOctaveBand = settings.SplitterAllOctavos
					Else
						_AttenuationAt250Hz.Value = settings.CircularAttenuationAt250Hz
						_SpecifyWholeOctaveBand = settings.CircularAllOctavos
					End If

					' Wizard mode skips range recalculation. Otherwise the ranges are reset and
					' all three aerodynamic values go back to their defaults (True, True, True),
					' unlike a Type change, which only clamps them.
					If Not IsWizard Then
						ResetMinMaxDimensions()
						ReinitMinMaxAerodynamics(True, True, True)
					End If

					' The "Category" event comes last, after the events raised by the cascade
					' above.
					SetDirty("Category")
				End If
			End Set
		End Property

		<DataMember>
		Private _SpecifyWholeOctaveBand As Boolean

		Public Property SpecifyWholeOctaveBand As Boolean
			Get
				Return _SpecifyWholeOctaveBand
			End Get
			Set
				If Not _SpecifyWholeOctaveBand.Equals(value) Then
					_SpecifyWholeOctaveBand = value
					SetDirty("SpecifyWholeOctaveBand")
				End If

			End Set
		End Property

		''' <summary>
		''' For splitters, combinations are checked from most to fewest fixed using the effective
		''' flags, so missing airflow fixes height and width and missing attenuation fixes length.
		''' When nothing is fixed, or the category is neither case, result keeps the enum's zero
		''' value. Example: airflow given, attenuation zero, no box checked gives LengthFixed.
		''' </summary>
		Public ReadOnly Property Strategy As SelectionStrategy
			Get
				Dim result As SelectionStrategy
				Select Case Category
					Case AttenuatorCategory.Splitter
						If WidthIsFixed AndAlso HeightIsFixed AndAlso LengthIsFixed Then
							result = SelectionStrategy.AllFixed
						ElseIf HeightIsFixed AndAlso WidthIsFixed Then
							result = SelectionStrategy.HeightAndWidthFixed
						ElseIf HeightIsFixed AndAlso LengthIsFixed Then
							result = SelectionStrategy.HeightAndLengthFixed
						ElseIf LengthIsFixed AndAlso WidthIsFixed Then
							result = SelectionStrategy.LengthAndWidthFixed
						ElseIf WidthIsFixed Then
							result = SelectionStrategy.WidthFixed
						ElseIf HeightIsFixed Then
							result = SelectionStrategy.HeightFixed
						ElseIf LengthIsFixed Then
							result = SelectionStrategy.LengthFixed
						End If
					Case AttenuatorCategory.Circular
						' DiameterIsFixed is the raw flag; the circular length is also forced by
						' missing attenuation.
						Dim circularLengthFixed As Boolean = CircularLengthIsFixed OrElse (Not AttenuationIsGiven)
						If DiameterIsFixed AndAlso circularLengthFixed Then
							result = SelectionStrategy.AllFixed
						ElseIf DiameterIsFixed Then
							result = SelectionStrategy.DiameterFixed
						ElseIf circularLengthFixed Then
							result = SelectionStrategy.LengthFixed
						End If
				End Select
				Return result
			End Get
		End Property

		<DataMember>
		Private _Type As AttenuatorType

		Public Property Type As AttenuatorType
			Get
				Return _Type
			End Get
			Set
				' Changing the type clears resonance-only mode, recomputes ranges and clamps the
				' aerodynamic values before raising "Type". SetAttenuatorTypeWithouEvents, by
				' contrast, changes only the field.
				If _Type <> Value Then
					_Type = Value
					UseResonanceAttenuatorsOnly = False

					ResetMinMaxDimensions()
					ReinitMinMaxAerodynamics(False, False, False)
					SetDirty("Type")
				End If
			End Set
		End Property

		Public Sub SetAttenuatorTypeWithouEvents(attenuatorType As AttenuatorType)
			' Only the field changes: no range recalculation, no dirty flag and no event.
			_Type = attenuatorType
			' no events
		End Sub

		''' <summary>
		''' Bounds always come from the current type's specification. A value is replaced only when
		''' its flag is set or it lies outside the new bounds; flow falls back to the specification
		''' default, velocity and sound power to the settings. Example: velocity 12 with bounds 1 to
		''' 10 is reset, while 5 stays. NaN fails both comparisons and is kept unless its flag is
		''' set.
		''' </summary>
		Private Sub ReinitMinMaxAerodynamics(reinitAirVolumeFlow As Boolean, reinitAirVelocity As Boolean, reinitSoundPowerLevel As Boolean)
			Dim settings As SettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)()

			Dim sil = SilencersDataProvider.GetSIL_SpecificationsByType(_Type)

			' Air Volume Flow
			_AirVolumeFlow.MinValue = sil.MinAirVolumeFlow
			_AirVolumeFlow.MaxValue = sil.MaxAirVolumeFlow
			'Set quantity if it is not inside the min/max range.
			If reinitAirVolumeFlow OrElse (_AirVolumeFlow.Value < sil.MinAirVolumeFlow OrElse sil.MaxAirVolumeFlow < _AirVolumeFlow.Value) Then
				_AirVolumeFlow.Value = sil.DefAirVolumeFlow
				' The event names the range property rather than "AirVolumeFlowValue".
				SetDirty("AirVolumeFlow")
			End If

			' Air Velocity
			_AirVelocity.MinValue = sil.MinAirVelocity
			_AirVelocity.MaxValue = sil.MaxAirVelocity
			'Set quantity if it is not inside the min/max range.
			If reinitAirVelocity OrElse (_AirVelocity.Value < sil.MinAirVelocity OrElse sil.MaxAirVelocity < _AirVelocity.Value) Then
				_AirVelocity.Value = settings.AirVelocity
				SetDirty("AirVelocity")
			End If

			' Sound Power Level
			_SoundPowerLevel.MinValue = sil.MinSoundPowerLevel
			_SoundPowerLevel.MaxValue = sil.MaxSoundPowerLevel
			'Set quantity if it is not inside the min/max range.
			If reinitSoundPowerLevel OrElse (_SoundPowerLevel.Value < sil.MinSoundPowerLevel OrElse sil.MaxSoundPowerLevel < _SoundPowerLevel.Value) Then
				_SoundPowerLevel.Value = settings.SoundPowerLevel
				SetDirty("SoundPowerLevel")
			End If
		End Sub

		''' <summary>
		''' Resets the MinMaxDimensions to defaults.
		''' </summary>
		Private Sub ResetMinMaxDimensions()
			' Splitter ranges are updated in place, and a value outside them moves to the maximum.
			' Circular ranges are replaced by new objects whose value is the maximum, so the
			' circular choice resets every time. Any other category changes nothing but still
			' raises the summary event.
			Select Case _Category
				Case AttenuatorCategory.Splitter
					_WidthMax.MinValue = SilencersDataProvider.MinSplitterWidth(_Type, _UseResonanceAttenuatorsOnly)
					_WidthMax.MaxValue = SilencersDataProvider.MaxSplitterWidth(_Type, _UseResonanceAttenuatorsOnly)

					' When the between check fails for the new bounds, the value is set to the
					' maximum rather than the minimum.
					If Not MinMaxValue.between(_WidthMax) Then
						_WidthMax.Value = _WidthMax.MaxValue
					End If

					_HeightMax.MinValue = SilencersDataProvider.MinSplitterHeight(_Type, _UseResonanceAttenuatorsOnly)
					_HeightMax.MaxValue = SilencersDataProvider.MaxSplitterHeight(_Type, _UseResonanceAttenuatorsOnly)

					If Not MinMaxValue.between(_HeightMax) Then
						_HeightMax.Value = _HeightMax.MaxValue
					End If

					_LengthMax.MinValue = SilencersDataProvider.MinSplitterLength(_Type, _UseResonanceAttenuatorsOnly)
					_LengthMax.MaxValue = SilencersDataProvider.MaxSplitterLength(_Type, _UseResonanceAttenuatorsOnly)
					If Not MinMaxValue.between(_LengthMax) Then
						_LengthMax.Value = _LengthMax.MaxValue
					End If

				Case AttenuatorCategory.Circular
					' New objects are built with the maximum passed first and last. Code still
					' holding the previous DiameterMax or CircularLengthMax keeps the old
					' instance.
					_DiameterMax = New MinMaxValue(SilencersDataProvider.MaxDiameter(_Type), SilencersDataProvider.MinDiameter(_Type), SilencersDataProvider.MaxDiameter(_Type))
					_CircularLengthMax = New MinMaxValue(SilencersDataProvider.MaxCircularLength(_Type), SilencersDataProvider.MinCircularLength(_Type), SilencersDataProvider.MaxCircularLength(_Type))

			End Select

			' raise event to update gui if it's visible
			SetDirty("MinMaxDimensions")

		End Sub

		''' <summary>
		''' Sets the pre selection of a given node name of the last preselection page
		''' </summary>
		''' <param name="nodeName"></param>
		''' <remarks>This method also set the category and the Type for the product data
		''' AND reset the default values of the related product</remarks>
		Friend Sub SetPreselection(ByVal nodeName As String, productData As SilencersData)
			' compare the old and the new category
			' if they are differ we need to reset the parameter
			Dim oldcat As AttenuatorCategory = Category

			' set the preselection node name
			SetCategoryAndTypeFromName(nodeName)

			' The order matters: the old category is recorded, the node name is applied (which may
			' change category and run its own resets), product defaults are restored only if the
			' category changed, and stored product data then overrides the air volume flow.
			If oldcat <> Category Then
				SetDefaultValuesForProduct()
			End If

			' set the selection from the product if available
			SetValuesFromProductData(productData)
		End Sub

		''' <summary>
		''' Each case sets Category before Type: the Category setter derives a type from _Products
		''' and clears resonance-only mode, and the following assignments then override both. Every
		''' setter raises its own events, and _Products must be set before this is called.
		''' </summary>
		Friend Sub SetCategoryAndTypeFromName(ByVal nodeName As String)
			Select Case nodeName
				Case "SplitterAttenuators", "AttenuatorsAbsorbers", "AttenuatorsWithLambdaPlate"
					Category = AttenuatorCategory.Splitter
					Type = SilencersDataProvider.GetTypeBySerie(_Products)
					' Resonance-only mode is switched on only when the product name is exactly
					' "RKA".
					UseResonanceAttenuatorsOnly = _Products = "RKA"
					SetSkipProductSelection(True)

				Case "MS", "XS", "MS-2014", "XS-2014", "MSA", "XSA", "MSA-2014", "XSA-2014", "AttenuatorsWithCasing"
					Category = AttenuatorCategory.Splitter
					Type = AttenuatorType.WithCasing
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(True)

				Case "MKA", "XKA", "MKA-2014", "XKA-2014", "AttenuatorsWithOutCasing"
					Category = AttenuatorCategory.Splitter
					Type = AttenuatorType.WithoutCasing
					UseResonanceAttenuatorsOnly = Not _Products.Any(Function(p) p = "MKA" Or p = "XKA") AndAlso _Products.Contains("RKA")
					SetSkipProductSelection(True)

				Case "RKA", "RKA-2014"
					Category = AttenuatorCategory.Splitter
					Type = AttenuatorType.WithoutCasing
					UseResonanceAttenuatorsOnly = True
					SetSkipProductSelection(True)

				Case "CircularAttenuators", "AluminiumAttenuators"
					Category = AttenuatorCategory.Circular
					Type = SilencersDataProvider.GetTypeBySerie(_Products.First(Function(p) SilencersDataProvider.GetCategoryBySerie(p) = Category))
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(False)

				Case "galvanisedAttenuators"
					Category = AttenuatorCategory.Circular
					' Contains is a substring test on the product name, checked in the order CB,
					' CA, CK. If none matches, Type keeps the value the Category setter derived.
					' Example: "CB-2014" gives Bulge.
					If _Products.Contains("CB") Then
						Type = AttenuatorType.Bulge
					ElseIf _Products.Contains("CA") Then
						Type = AttenuatorType.Stiff
					ElseIf _Products.Contains("CK") Then
						Type = AttenuatorType.Plastic
					End If
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(False)

				Case "CF", "CF-2014"
					Category = AttenuatorCategory.Circular
					Type = AttenuatorType.FlexibleConnection
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(True)

				Case "CS", "CS-2014"
					Category = AttenuatorCategory.Circular
					Type = AttenuatorType.RoundWithRaster
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(True)

				Case "CK-2014_CZ"
					Category = AttenuatorCategory.Circular
					Type = AttenuatorType.Plastic
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(True)

				Case "CA", "CA-2014", "CA-2014_CZ"
					Category = AttenuatorCategory.Circular
					Type = AttenuatorType.Stiff
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(True)

				Case "CB", "CB-2014"
					Category = AttenuatorCategory.Circular
					Type = AttenuatorType.Bulge
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(True)

				Case "CAK", "CAK-2014"
					Category = AttenuatorCategory.Circular
					Type = AttenuatorType.StiffPlastic
					UseResonanceAttenuatorsOnly = False
					SetSkipProductSelection(True)

				Case Else
					' Unknown node names fall back to a category and type looked up from the
					' product name itself.
					Category = SilencersDataProvider.GetCategoryBySerie(_Products)
					Type = SilencersDataProvider.GetTypeBySerie(_Products)
					UseResonanceAttenuatorsOnly = _Products = "RKA"
					SetSkipProductSelection(False)

			End Select

		End Sub


		''' <summary>
		''' Resets flow to the current type's default, pressure drop to the settings default, and
		''' 250 Hz to the category default. Each writes Value in place and raises under the range
		''' property's name.
		''' </summary>
		Private Sub SetDefaultValuesForProduct()
			Dim settings As SettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)()

			' Air Volume
			_AirVolumeFlow.Value = SilencersDataProvider.DefaultAirVolumeFlow(_Type)
			SetDirty("AirVolumeFlow")

			' AirPressuredrop Reset
			_AirPressureDrop.Value = settings.AirPressureDrop
			SetDirty("AirPressureDrop")

			' Attenuation the default value depend of the category
			If _Category = AttenuatorCategory.Splitter Then
				_AttenuationAt250Hz.Value = settings.SplitterAttenuationAt250Hz
			Else
				_AttenuationAt250Hz.Value = settings.CircularAttenuationAt250Hz
			End If

			SetDirty("AttenuationAt250Hz")
		End Sub

		Private Sub SetValuesFromProductData(productData As SilencersData)
			' Only the volume flow is taken from the product data, and only when both the data and
			' its Volumeflow exist. It writes Value directly, bypassing AirVolumeFlowValue, so no
			' event or dirty flag results.
			If productData IsNot Nothing Then
				With productData
					If .Volumeflow IsNot Nothing Then
						AirVolumeFlow.Value = .Volumeflow.Value
					End If
				End With
			End If
		End Sub


		''' <summary>
		''' Sets the dirty.
		''' </summary>
		''' <param name="nameOfChangedProperty">The name of changed property.</param>
		Private Sub SetDirty(ByVal nameOfChangedProperty As String)
			' Every change in this class funnels through here, which the outer class relies on for
			' IsDirty and for re-raising events.
			_isDirty = True
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(nameOfChangedProperty))
		End Sub

		<NonSerialized>
		Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged


	End Class
#End Region

End Class
