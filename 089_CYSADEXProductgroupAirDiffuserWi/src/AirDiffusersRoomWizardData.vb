' Holds the input data and results of the air diffuser room wizard, and turns them into outlet
' arrangements, print variables and product data. The constructor that takes the common wizard
' data fills the selection data and comfort criteria from it. It then builds an outlet
' arrangement, starting from the per-product-group restriction set in the shared table.
' CreateOutletArrangementData maps the wizard's grid and arrangement choices onto that
' arrangement. Calculation code fills Results and sets SelectedResult and the quantities.
' Printing, SetProductData and the acoustic sets read SelectedResult, so a result has to be chosen
' before they run.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports given = CYSADEX.Services.Wizard.Data.AirDiffuser
Imports System.Drawing
Imports Tools.Interchange
Imports Tools.Interchange.clsUnits
Imports Tools.Interchange.OrderCode
Imports Tools.Zalnero
Imports System.Runtime.Serialization

''' <summary>
''' Wizard data for one room, persisted through data contract serialization; the result list and
''' event handlers are not serialized and are rebuilt in InitData.
''' </summary>
<Serializable>
<DataContract>
Public Class AirDiffusersRoomWizardData
	Inherits WizardDataBase
	''' <summary>
	''' Shared table from product group to outlet restrictions, filled once by the shared
	''' constructor and read when an arrangement is created.
	''' </summary>
	<NonSerialized()>
	Private Shared _OutletRestrictionSet As Dictionary(Of eProductGroupType, OutletArrangementData.OutletRestictions) = New Dictionary(Of eProductGroupType, OutletArrangementData.OutletRestictions)

	<DataMember()>
	Private _ArrangementData As OutletArrangementData

	<DataMember()>
	Private _ComfortCriteriaData As ComfortCriteriaDataObject

	<DataMember()>
	Private _OrdercodeIntern As AirDiffusersOrdercode

	<DataMember()>
	Private _OrdercodeIntern2 As AirDiffusersOrdercode

	<DataMember()>
	Private _ProductSelectionData As ProductSelectionDataObject

	<DataMember()>
	Private _Quantity As Integer

	<DataMember()>
	Private _Quantity2 As Integer

	''' <summary>
	''' Calculated results keyed by string; SortedList keeps them ordered by key.
	''' </summary>
	<NonSerialized()>
	Private _Results As SortedList(Of String, given.RoomWizardResult)

	<DataMember()>
	Private _selectedResult As given.RoomWizardResult

	''' <summary>
	''' Backing list of the custom CalculationSucceded event; it is left out of serialization, so it
	''' is recreated on deserialization or on the first AddHandler.
	''' </summary>
	<NonSerialized()>
	Private _CalculationSuccededHandlers As List(Of Action(Of Integer, Object()))

	''' <summary>
	''' One restriction entry per product group. ToProductGroupType only yields the ceiling, swirl
	''' and slit groups, so the linear-diffuser entry is never picked by the constructor that takes
	''' wizard data.
	''' </summary>
	Shared Sub New()
		_OutletRestrictionSet.Add(eProductGroupType.AirDiffuserCeilingDiffusers, New OutletArrangementData.OutletRestictions(1.2, Double.MaxValue,
	                                                                                                                 1.2, Double.MaxValue,
	                                                                                                                 1.2, 1.2))

		_OutletRestrictionSet.Add(eProductGroupType.AirDiffuserSwirlDiffusers, New OutletArrangementData.OutletRestictions(0.7, Double.MaxValue,
	                                                                                                                 0.7, Double.MaxValue,
	                                                                                                                 0.7, 0.7))

		_OutletRestrictionSet.Add(eProductGroupType.AirDiffuserLinearDiffusers_Start, New OutletArrangementData.OutletRestictions(0.7, Double.MaxValue,
	                                                                                                                 0.7, Double.MaxValue,
	                                                                                                                 0.7, 0.7))
		_OutletRestrictionSet.Add(eProductGroupType.AirDiffuserSlitDiffusers_Start, New OutletArrangementData.OutletRestictions(1, Double.MaxValue,
	                                                                                                                0, Double.MaxValue,
	                                                                                                                0, 1))
	End Sub

	Public Sub New()
		' The default constructor and deserialization both reset state through InitData, so the
		' two paths start from the same defaults.
		InitData()
	End Sub

	''' <summary>
	''' The defaults of the members: an empty selection, comfort criteria and arrangement.
	''' </summary>
	Private Sub InitData()
		_ProductSelectionData = New ProductSelectionDataObject()
		_ComfortCriteriaData = New ComfortCriteriaDataObject()
		_ArrangementData = New OutletArrangementData()
		' _Results and the handler list are not part of the contract, so they must be created here
		' or they would stay Nothing after deserialization.
		_Results = New SortedList(Of String, given.RoomWizardResult)
		_CalculationSuccededHandlers = New List(Of Action(Of Integer, Object()))
	End Sub

	''' <summary>
	''' Runs before the contract members are read, so members present in the stream overwrite these
	''' defaults, and members absent from it keep them.
	''' </summary>
	<OnDeserializing()>
	Private Sub OnDeserializing(context As StreamingContext)
		InitData()
	End Sub

	''' <summary>
	''' Builds the wizard data from the common wizard input. This path does not call InitData, so
	''' _Results and the handler list start as Nothing and are created lazily by Results and by
	''' AddHandler.
	''' </summary>
	Public Sub New(commonWizardData As AirDiffuserWizardData, products As IEnumerable(Of String))
		_ProductSelectionData = New ProductSelectionDataObject()
		' Only swirl, ceiling and slot diffusers are accepted; any other type ends construction
		' with InvalidOperationException before any other member is set.
		If commonWizardData.DiffuserType = DiffuserType.SwirlDiffusers OrElse commonWizardData.DiffuserType = DiffuserType.CeilingDiffusers OrElse commonWizardData.DiffuserType = DiffuserType.SlotDiffusers Then
			_ProductSelectionData.Diffusertype = ToProductGroupType(commonWizardData.DiffuserType)
		Else

			Throw New InvalidOperationException()
		End If
		_ProductSelectionData.RoomAirTemperature = New MinMaxValue(commonWizardData.AirTemperatureData.RoomAirTemperature)
		_ProductSelectionData.SupplyAirTemperature = New MinMaxValue(commonWizardData.AirTemperatureData.SupplyAirTemperature)
		' Height and Width are set before Length because the Length setter writes the new length
		' into the current Width's MaxValue, which needs a Width object to exist.
		_ProductSelectionData.Height = New MinMaxValue(commonWizardData.RoomMeasurementsData.Height)
		_ProductSelectionData.Width = New MinMaxValue(commonWizardData.RoomMeasurementsData.Width)
		_ProductSelectionData.Length = New MinMaxValue(commonWizardData.RoomMeasurementsData.Length)
		_ProductSelectionData.AirChangeRate = New MinMaxValue(commonWizardData.AirPropertyData.AirChangeRate)

		' The category found for the key supplies the name passed on, and its key decides the
		' boolean argument below, which is false only when the key equals "<without>".
		Dim nc As given.ComfortNormCategory = given.ComfortNormCategoryFactory.GetComfortNormCategoryByKey(commonWizardData.ComfortCriteriaData.ComfortNormCategoryKey)


		_ComfortCriteriaData = New ComfortCriteriaDataObject(_ProductSelectionData.Height, _ProductSelectionData.Length, _ProductSelectionData.Width,
		  New MinMaxValue(commonWizardData.AirPropertyData.AirChangeRate),
		  New MinMaxValue(commonWizardData.ComfortCriteriaData.AirVelocity),
		  nc.Key <> "<without>", nc.Name,
		  New MinMaxValue(CDbl(commonWizardData.ComfortCriteriaData.RoomAttenuation)),
		  New MinMaxValue(commonWizardData.AirTemperatureData.RoomAirTemperature),
		  New MinMaxValue(commonWizardData.ComfortCriteriaData.SoundPressureLevel),
		  New MinMaxValue(commonWizardData.AirTemperatureData.SupplyAirTemperature),
		  commonWizardData.ComfortCriteriaData.RoomCategoryKey)

		' The restriction set is chosen by product group, so slot diffusers get their own ranges.
		' The arrangement is then overwritten field by field from the wizard choices.
		_ArrangementData = New OutletArrangementData(eOutletType.Linear, _OutletRestrictionSet(ToProductGroupType(commonWizardData.DiffuserType)), Nothing)
		CreateOutletArrangementData(_ArrangementData, commonWizardData)
	End Sub

	''' <summary>
	''' Result the user picked from Results; printing, SetProductData and GetAcousticPropertySets
	''' read it.
	''' </summary>
	Public Property SelectedResult() As given.RoomWizardResult
		Get
			Return _selectedResult
		End Get
		Set(value As given.RoomWizardResult)
			_selectedResult = value
		End Set
	End Property

	Public ReadOnly Property ArrangementData() As OutletArrangementData
		Get
			Return _ArrangementData
		End Get
	End Property

	Public ReadOnly Property ComfortCriteriaData() As ComfortCriteriaDataObject
		Get
			Return Me._ComfortCriteriaData
		End Get
	End Property

	''' <summary>
	''' Order code of the main device; its ProductType drives the automatic-arrangement text in the
	''' printout and its FrontOrdercodeExtension is copied for slot diffusers.
	''' </summary>
	Public Property OrdercodeIntern() As AirDiffusersOrdercode
		Get
			Return _OrdercodeIntern
		End Get
		Set(value As AirDiffusersOrdercode)
			_OrdercodeIntern = value
		End Set
	End Property

	''' <summary>
	''' Optional second order code; when set, QuantityDisplay shows two quantity and length pairs.
	''' </summary>
	Public Property OrdercodeIntern2() As AirDiffusersOrdercode
		Get
			Return _OrdercodeIntern2
		End Get
		Set(value As AirDiffusersOrdercode)
			_OrdercodeIntern2 = value
		End Set
	End Property

	Public ReadOnly Property ProductSelectionData() As ProductSelectionDataObject
		Get
			Return _ProductSelectionData
		End Get
	End Property

	''' <summary>
	''' The currently selected quantity
	''' </summary>
	Public Overrides ReadOnly Property Quantity() As Integer
		Get
			Return _Quantity
		End Get
	End Property

	Public ReadOnly Property Quantity2() As Integer
		Get
			Return _Quantity2
		End Get
	End Property

	''' <summary>
	''' The text form depends on whether a second order code exists. Example: Quantity 6 with 3
	''' elements in length and 2 in width gives "6 (3x2)". With a second code, quantities 4 and 2
	''' give "4x&lt;length1&gt;; 2x&lt;length2&gt; (3x2)", with each length taken from its order
	''' code.
	''' </summary>
	Public Overrides ReadOnly Property QuantityDisplay() As String
		Get
			If _OrdercodeIntern2 IsNot Nothing Then
				Return String.Format("{0}x{1}; {2}x{3} ({4}x{5})", Quantity, OrdercodeIntern.Length, Quantity2, OrdercodeIntern2.Length, ArrangementData.ElementsInLength.Value, ArrangementData.ElementsInWidth.Value)
			Else
				Return String.Format("{0} ({1}x{2})", Quantity, ArrangementData.ElementsInLength.Value, ArrangementData.ElementsInWidth.Value)
			End If
		End Get
	End Property

	Public ReadOnly Property RasterData() As RasterDataObject
		Get
			Return _ArrangementData.Raster
		End Get
	End Property

	''' <summary>
	''' The getter recreates an empty list if it is Nothing, so callers never receive Nothing from
	''' it, even after a Nothing was assigned.
	''' </summary>
	Public Property Results() As SortedList(Of String, given.RoomWizardResult)
		Get
			If _Results Is Nothing Then
				_Results = New SortedList(Of String, given.RoomWizardResult)
			End If
			Return _Results
		End Get
		Set(value As SortedList(Of String, given.RoomWizardResult))
			_Results = value
		End Set
	End Property

	''' <summary>
	''' Translates the wizard's grid and arrangement choices into outlet arrangement fields. For
	''' non-slot diffusers it also writes back into the wizard data, fixing its orientation to
	''' lengthwise and spreading to discrete. The grid and no-grid branches read different
	''' arrangement sub-objects but fill the same fields.
	''' </summary>
	Public Shared Sub CreateOutletArrangementData(ByRef outletData As OutletArrangementData, ByRef wizardData As AirDiffuserWizardData)
		If wizardData.DiffuserType <> DiffuserType.SlotDiffusers Then
			outletData.Orientation = eOrientation.Lengthwise
			' Setting the slot type to Undefined for non-slot diffusers means the continuous-slot
			' branches below are reached only by slot diffusers whose spreading maps to
			' Continuous.
			outletData.SlotType = eSlotType.Undefined
			wizardData.ArrangementData.Orientation = Orientation.Lengthwise
			wizardData.ArrangementData.Spreading = Spreading.Discrete
		End If

		If wizardData.DiffuserType = DiffuserType.CeilingDiffusers Or wizardData.DiffuserType = DiffuserType.SwirlDiffusers Then
			outletData.OutletForm = "X"
			outletData.OutletType = eOutletType.Linear
			outletData.Raster.ShapeOfDevices = RasterDataObject.DeviceShape.Round
		ElseIf wizardData.DiffuserType = DiffuserType.SlotDiffusers Then
			outletData.Raster.ShapeOfDevices = RasterDataObject.DeviceShape.Quadratic
		End If

		' Without a grid ceiling the raster type is the default one and the arrangement-raster
		' flag is left as it was.
		If wizardData.GridCeilingSystemData.WithGridCeilingSystem = False Then
			outletData.Raster.Type = eRaster.GridCeilingSystemDefault
		Else

			' Exact Double comparisons: only sizes of exactly 0.6 by 0.6 or 0.625 by 0.625 map to
			' the fixed raster types, and any other pair, including mixed ones such as 0.6 by
			' 0.625, becomes a user raster.
			If wizardData.GridCeilingSystemData.X = 0.6 AndAlso wizardData.GridCeilingSystemData.Y = 0.6 Then
				outletData.Raster.Type = eRaster.GridCeilingSystemUser600
			ElseIf wizardData.GridCeilingSystemData.X = 0.625 AndAlso wizardData.GridCeilingSystemData.Y = 0.625 Then
				outletData.Raster.Type = eRaster.GridCeilingSystemUser625
			Else
				outletData.Raster.Type = eRaster.GridCeilingSystemUser
			End If
			If wizardData.GridCeilingSystemData.GridType = GridType.ArrangementRaster Then
				outletData.Raster.IsArrangementRaster = True
			Else
				outletData.Raster.IsArrangementRaster = False
			End If
		End If

		' Offsets are zero unless a manual offset is chosen, so later raster drawing and printing
		' never see stale offsets.
		outletData.Raster.IsManualOffset = wizardData.GridCeilingSystemData.WithManualOffset
		If wizardData.GridCeilingSystemData.WithManualOffset Then
			outletData.Raster.OffsetX = New MinMaxValue(wizardData.GridCeilingSystemData.OffsetX)
			outletData.Raster.OffsetY = New MinMaxValue(wizardData.GridCeilingSystemData.OffsetY)
		Else
			outletData.Raster.OffsetX = New MinMaxValue(0)
			outletData.Raster.OffsetY = New MinMaxValue(0)
		End If
		' Raster sizes are copied even without a grid ceiling; GetLengthByNumberOfGrids reads them
		' in the grid branch.
		outletData.Raster.SizeX = New MinMaxValue(wizardData.GridCeilingSystemData.X)
		outletData.Raster.SizeY = New MinMaxValue(wizardData.GridCeilingSystemData.Y)

		outletData.Length = New MinMaxValue(wizardData.RoomMeasurementsData.Length)
		outletData.Width = New MinMaxValue(wizardData.RoomMeasurementsData.Width)
		outletData.AutomaticalArrangement = wizardData.ArrangementData.IsAutoArrangement

		' Slot diffusers take orientation and slot type from the wizard; the spreading value is
		' assigned directly as the slot type.
		If wizardData.DiffuserType = DiffuserType.SlotDiffusers Then
			outletData.Orientation = wizardData.ArrangementData.Orientation

			outletData.OutletType = eOutletType.Slot
			outletData.SlotType = wizardData.ArrangementData.Spreading
		End If

		' With a grid, counts and spacings come from the grid arrangement data, and continuous
		' slots get their active length from a number of grid cells.
		If wizardData.GridCeilingSystemData.WithGridCeilingSystem Then
			Dim arrData As ArrangementWithGridData = wizardData.ArrangementData.ArrangementWithGridData
			outletData.SymmetricalArrangement = arrData.IsSymmetric

			' Continuous slot runs are stored as rows: the row count goes into the width count for
			' lengthwise runs, the other count is zero, and a spacing is kept only when there is
			' more than one row.
			If outletData.SlotType = eSlotType.Continuous Then
				If wizardData.ArrangementData.Orientation = Orientation.Lengthwise Then
					outletData.Orientation = eOrientation.Lengthwise
					outletData.ElementsInWidth = New MinMaxValue(arrData.NumberOfRowsInWidth)
					outletData.ElementsInLength = New MinMaxValue(0)
					If arrData.NumberOfRowsInWidth <> 1 Then
						outletData.A = New MinMaxValue(arrData.SpacingB)
						outletData.B = New MinMaxValue(0)
					Else
						outletData.A = New MinMaxValue(0)
						outletData.B = New MinMaxValue(0)
					End If
					' Example: a front length of 3 grid cells with a raster SizeY of 0.625 gives
					' an active length of 1.875.
					Dim len As Double = GetLengthByNumberOfGrids(arrData.FrontLengthInLength, outletData.Raster, Orientation.Lengthwise)
					outletData.ActiveL = New MinMaxValue(len)
					outletData.SpacingInX = New MinMaxValue(arrData.NumberOfGridsInWidth)
				Else
					outletData.Orientation = eOrientation.Widthwise
					outletData.ElementsInWidth = New MinMaxValue(0)
					outletData.ElementsInLength = New MinMaxValue(arrData.NumberOfRowsInLength)
					If arrData.NumberOfRowsInLength <> 1 Then
						outletData.A = New MinMaxValue(arrData.SpacingA)
						outletData.B = New MinMaxValue(0)
					Else
						outletData.A = New MinMaxValue(0)
						outletData.B = New MinMaxValue(0)
					End If
					Dim len As Double = GetLengthByNumberOfGrids(arrData.FrontLengthInWidth, outletData.Raster, Orientation.Widthwise)
					outletData.ActiveL = New MinMaxValue(len)
					outletData.SpacingInY = New MinMaxValue(arrData.NumberOfGridsInLength)
				End If
			Else

				' For discrete outlets in lengthwise orientation the length count goes into
				' ElementsInWidth and the width count into ElementsInLength; widthwise keeps them
				' unswapped.
				If wizardData.ArrangementData.Orientation = Orientation.Lengthwise Then
					outletData.Orientation = eOrientation.Lengthwise
					outletData.ElementsInWidth = New MinMaxValue(arrData.NumberOfInLength)
					outletData.ElementsInLength = New MinMaxValue(arrData.NumberOfInWidth)
				Else
					outletData.Orientation = eOrientation.Widthwise
					outletData.ElementsInWidth = New MinMaxValue(arrData.NumberOfInWidth)
					outletData.ElementsInLength = New MinMaxValue(arrData.NumberOfInLength)
				End If
				' When either spacing unit counts raster cells, spacing is stored as grid counts
				' instead of the distances A and B.
				If outletData.SpacingUnitInX = eUnit.UnitRasterNumber OrElse outletData.SpacingUnitInY = eUnit.UnitRasterNumber Then
					outletData.SpacingInX = New MinMaxValue(arrData.NumberOfGridsInWidth)
					outletData.SpacingInY = New MinMaxValue(arrData.NumberOfGridsInLength)
				Else
					outletData.A = New MinMaxValue(arrData.SpacingA)
					outletData.B = New MinMaxValue(arrData.SpacingB)
				End If

				' A single outlet in a direction has no spacing, so the matching A or B is forced
				' to zero; for more than one, the spacing is set again by the raster-unit rule
				' above.
				If arrData.NumberOfInWidth <> 1 Then
					If outletData.SpacingUnitInX = eUnit.UnitRasterNumber OrElse outletData.SpacingUnitInY = eUnit.UnitRasterNumber Then
						outletData.SpacingInX = New MinMaxValue(arrData.NumberOfGridsInWidth)
						outletData.SpacingInY = New MinMaxValue(arrData.NumberOfGridsInLength)
					Else
						outletData.A = New MinMaxValue(arrData.SpacingA)
					End If
				Else
					outletData.A = New MinMaxValue(0)
				End If

				If arrData.NumberOfInLength <> 1 Then
					If outletData.SpacingUnitInX = eUnit.UnitRasterNumber OrElse outletData.SpacingUnitInY = eUnit.UnitRasterNumber Then
						outletData.SpacingInX = New MinMaxValue(arrData.NumberOfGridsInWidth)
						outletData.SpacingInY = New MinMaxValue(arrData.NumberOfGridsInLength)
					Else
						outletData.B = New MinMaxValue(arrData.SpacingB)
					End If
				Else
					outletData.B = New MinMaxValue(0)
				End If

				' Edge distances X1 and Y1 are taken over only for a manual, asymmetric layout;
				' otherwise they keep their existing values.
				If arrData.IsSymmetric = False And wizardData.ArrangementData.IsAutoArrangement = False Then
					outletData.X1 = New MinMaxValue(arrData.DistanceX1)
					outletData.Y1 = New MinMaxValue(arrData.DistanceY1)
				End If
				Return
			End If

		Else
			' Without a grid the same mapping is done from the no-grid arrangement data, except
			' that the active length is taken directly from the front length instead of from grid
			' cells.
			Dim arrnData As ArrangementWithoutGridData = wizardData.ArrangementData.ArrangementWithoutGridData
			outletData.SymmetricalArrangement = arrnData.IsSymmetric

			If outletData.SlotType = eSlotType.Continuous Then
				If wizardData.ArrangementData.Orientation = Orientation.Lengthwise Then
					outletData.Orientation = eOrientation.Lengthwise
					outletData.ElementsInWidth = New MinMaxValue(arrnData.NumberOfRowsInWidth)
					outletData.ElementsInLength = New MinMaxValue(0)

					If arrnData.NumberOfRowsInWidth <> 1 Then
						outletData.A = New MinMaxValue(arrnData.SpacingB)
						outletData.B = New MinMaxValue(0)
					Else
						outletData.A = New MinMaxValue(0)
						outletData.B = New MinMaxValue(0)
					End If

					outletData.ActiveL = New MinMaxValue(arrnData.FrontLengthInLength)
				Else
					outletData.Orientation = eOrientation.Widthwise
					outletData.ElementsInWidth = New MinMaxValue(0)
					outletData.ElementsInLength = New MinMaxValue(arrnData.NumberOfRowsInLength)

					If arrnData.NumberOfRowsInLength <> 1 Then
						outletData.A = New MinMaxValue(arrnData.SpacingA)
						outletData.B = New MinMaxValue(0)
					Else
						outletData.A = New MinMaxValue(0)
						outletData.B = New MinMaxValue(0)
					End If

					outletData.ActiveL = New MinMaxValue(arrnData.FrontLengthInWidth)
				End If
			Else
				If wizardData.ArrangementData.Orientation = Orientation.Lengthwise Then
					outletData.Orientation = eOrientation.Lengthwise
					' As in the grid branch, lengthwise orientation swaps the length and width
					' counts.
					outletData.ElementsInWidth = New MinMaxValue(arrnData.NumberOfInLength)
					outletData.ElementsInLength = New MinMaxValue(arrnData.NumberOfInWidth)

				Else
					outletData.Orientation = eOrientation.Widthwise
					outletData.ElementsInWidth.MinValue = 1
					outletData.ElementsInWidth.MaxValue = Double.MaxValue
					outletData.ElementsInWidth = New MinMaxValue(arrnData.NumberOfInWidth)

					outletData.ElementsInLength.MinValue = 1
					outletData.ElementsInLength.MaxValue = Double.MaxValue
					outletData.ElementsInLength = New MinMaxValue(arrnData.NumberOfInLength)
				End If

				' Spacings are kept only where more than one outlet lies in that direction,
				' otherwise they are zero.
				If arrnData.NumberOfInWidth <> 1 Then
					outletData.A = New MinMaxValue(arrnData.SpacingA)
				Else
					outletData.A = New MinMaxValue(0)
				End If

				If arrnData.NumberOfInLength <> 1 Then
					outletData.B = New MinMaxValue(arrnData.SpacingB)
				Else
					outletData.B = New MinMaxValue(0)
				End If
			End If

			If arrnData.IsSymmetric = False And wizardData.ArrangementData.IsAutoArrangement = False Then
				outletData.X1 = New MinMaxValue(arrnData.DistanceX1)
				outletData.Y1 = New MinMaxValue(arrnData.DistanceY1)
			End If

			' Without a grid, automatic arrangement overrides the earlier choices for every
			' diffuser type and sets lengthwise continuous output as the starting point for the
			' automatic layout.
			If wizardData.ArrangementData.IsAutoArrangement Then
				outletData.Orientation = eOrientation.Lengthwise
				outletData.SlotType = eSlotType.Continuous
			End If
		End If

	End Sub

	''' <summary>
	''' Converts a count of grid cells into a length; the existing note explains why lengthwise uses
	''' SizeY and widthwise uses SizeX.
	''' </summary>
	Private Shared Function GetLengthByNumberOfGrids(numberOfGrids As Integer, raster As RasterDataObject, orientation As Orientation) As Double
		' logically the raster direction (sizeX, sizeY) is reversed to the duct direction
		Dim result As Double

		If orientation = Orientation.Lengthwise Then
			result = numberOfGrids * raster.SizeY.Value
		Else
			result = numberOfGrids * raster.SizeX.Value
		End If

		Return result
	End Function

	''' <summary>
	''' Maps the wizard diffuser type to a product group; any type other than ceiling, swirl or slot
	''' raises an exception naming the type.
	''' </summary>
	Public Shared Function ToProductGroupType(diffuserType As DiffuserType) As eProductGroupType
		Select Case diffuserType
			Case DiffuserType.CeilingDiffusers
				Return eProductGroupType.AirDiffuserCeilingDiffusers
			Case DiffuserType.SwirlDiffusers
				Return eProductGroupType.AirDiffuserSwirlDiffusers
			Case DiffuserType.SlotDiffusers
				Return eProductGroupType.AirDiffuserSlitDiffusers_Start
			Case Else
				Throw New Exception($"Invalid diffuser type '{diffuserType}'")
		End Select
	End Function

	''' <summary>
	''' Fills the report object passed in with variables: a flag, an arrangement picture, and two
	''' multi-line texts. In the texts, titles and values are built in parallel and split into lines
	''' by "¶", so every title line needs a matching value line. Adding a title without its value
	''' line shifts all later pairs. Reads SelectedResult, _OrdercodeIntern and the comfort
	''' criteria, so these must be set first.
	''' </summary>
	Public Overrides Sub LLDefineDataForPrint(llo As Object)
		Dim _tmpLL23 As evrilix.ListLabel23.ListLabel = llo
		' Units follow the current unit settings, and every label goes through the translating
		' service.
		Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim _UnitSetLocal As clsUnits = New clsUnits(_SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
		Dim _Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		_tmpLL23.Variables.Add("WizardDataAvailable", True)
		Using arrangementFont As New Font("Arial", 10)
			' The picture is drawn 300 by 450 from the current arrangement; the font is disposed
			' right after drawing.
			_tmpLL23.Variables.Add("Picture_2.Bitmap", DrawingTools.GetDiffusersArrangementPicture(ArrangementData, 300, 450, arrangementFont, True, True, False))
		End Using

		With _UnitSetLocal
			Dim tTitle = _Translator.Translate("Room dimensions") & " [" & .Unit(eUnit.UnitLength) & "]:¶"
			Dim sSelections As String = _Translator.Translate("Height") & " = " & .DisplayValue(ProductSelectionData.Height.Value, eUnit.UnitLength) & "; "
			sSelections = sSelections & _Translator.Translate("Length") & " = " & .DisplayValue(ProductSelectionData.Length.Value, eUnit.UnitLength) & "; "
			sSelections = sSelections & _Translator.Translate("Width") & " = " & .DisplayValue(ProductSelectionData.Width.Value, eUnit.UnitLength) & "¶"
			tTitle = tTitle & _Translator.Translate("Volume flow") & ":¶"
			' Volume flow is computed from the stored air change rate and room volume at print
			' time, not stored separately.
			sSelections = sSelections & .valueWithUnitsToString(ProductSelectionData.AirVolumeFlow.Value, eUnit.UnitAirVolume, " ") & "¶"
			If (ProductSelectionData.Diffusertype <> eProductGroupType.AirFilter) Then
				tTitle = tTitle & _Translator.Translate("Air change rate") & ":¶"
				sSelections = sSelections & .DisplayValue(ProductSelectionData.AirChangeRate.Value, eUnit.UnitUndefined, 1) & "¶"
				tTitle = tTitle & _Translator.Translate("Cooling load") & ":¶"
				sSelections = sSelections & .valueWithUnitsToString(ProductSelectionData.CoolingHeatingLoad.Value, eUnit.UnitThermalPower, " ") & "¶"
			End If
			Dim bAuto = False
			' Raster summary line by raster type; types not listed here add no title or value
			' line.
			Select Case RasterData.Type
				Case eRaster.GridCeilingSystemDefault
					If (ProductSelectionData.Diffusertype <> eProductGroupType.AirFilter) Then
						tTitle = tTitle & _Translator.Translate("No Raster") & "¶"
						sSelections = sSelections & "¶"
					End If
				Case eRaster.GridCeilingSystemUser
					tTitle = tTitle & _Translator.Translate("User defined raster:") & "¶"
					sSelections = sSelections & _Translator.Translate("X") & " = " & .DisplayValue(RasterData.SizeX.Value, eUnit.UnitLength) & "; "
					sSelections = sSelections & _Translator.Translate("Y") & " =" & .DisplayValue(RasterData.SizeY.Value, eUnit.UnitLength) & "; "
				Case eRaster.GridCeilingSystemLinear
					tTitle = tTitle & _Translator.Translate("Raster") & ":¶"
					sSelections = sSelections & _Translator.Translate("Y") & " =" & .DisplayValue(RasterData.SizeY.Value, eUnit.UnitLength) & "; "
				Case eRaster.GridCeilingSystemUser600
					tTitle = tTitle & _Translator.Translate("Raster") & ":¶"
					sSelections = sSelections & _Translator.Translate("Raster") & " 600; "
				Case eRaster.GridCeilingSystemUser625
					tTitle = tTitle & _Translator.Translate("Raster") & ":¶"
					sSelections = sSelections & _Translator.Translate("Raster") & " 625; "
			End Select

			' Offsets are printed for every raster type except Undefined and the default one, and
			' end their value line with "¶".
			If RasterData.Type <> eRaster.Undefined And RasterData.Type <> eRaster.GridCeilingSystemDefault Then
				sSelections = sSelections & _Translator.Translate("Offset X") & " =" & .DisplayValue(RasterData.OffsetX.Value, eUnit.UnitLength) & "; "
				sSelections = sSelections & _Translator.Translate("Offset Y") & " =" & .DisplayValue(RasterData.OffsetY.Value, eUnit.UnitLength) & "¶"
			End If

			' The automatic flag is taken only when the main order code belongs to one of the
			' three diffuser groups; otherwise the printout shows a manual arrangement.
			Select Case _OrdercodeIntern.ProductType
				Case eProductGroupType.AirDiffuserCeilingDiffusers, eProductGroupType.AirDiffuserSwirlDiffusers, eProductGroupType.AirDiffuserSlitDiffusers_Start
					bAuto = Me.ArrangementData.AutomaticalArrangement
			End Select

			' The arrangement title and value line are printed only for the default raster, that
			' is, without a grid ceiling.
			Select Case RasterData.Type
				Case eRaster.GridCeilingSystemDefault
					tTitle = tTitle & _Translator.Translate("Arrangement") & ":¶"
					If bAuto = True Then
						sSelections = sSelections & _Translator.Translate("Automatic")
					Else
						sSelections = sSelections & _Translator.Translate("Manual")
						If Me.ArrangementData.SymmetricalArrangement Then
							sSelections = sSelections & ", " & _Translator.Translate("symmetrical")
						Else
							sSelections = sSelections & ", " & _Translator.Translate("asymmetrical")
						End If

					End If
					sSelections = sSelections & "¶"
			End Select

			tTitle = tTitle & _Translator.Translate("Diffusers amount") & ":¶"
			sSelections = sSelections & QuantityDisplay & "¶"

			tTitle = tTitle & _Translator.Translate("Displacements") & " [" & .Unit(eUnit.UnitLength) & "]:¶¶"
			' For an air filter, the value line starts with "2" and A and B are printed in swapped
			' order.
			If ProductSelectionData.Diffusertype = eProductGroupType.AirFilter Then
				sSelections = sSelections & "2"
			End If
			sSelections = sSelections & _Translator.Translate("A")

			sSelections = sSelections & " = " & .DisplayValue(If(ProductSelectionData.Diffusertype <> eProductGroupType.AirFilter, Me.ArrangementData.A.Value, Me.ArrangementData.B.Value), eUnit.UnitLength)
			' Slit diffusers show the active length in place of B.
			If ProductSelectionData.Diffusertype = eProductGroupType.AirDiffuserSlitDiffusers_Start Then
				sSelections = sSelections & "; " & _Translator.Translate("Active Length") & " = " & .DisplayValue(Me.ArrangementData.ActiveL.Value, eUnit.UnitLength)
			Else
				sSelections = sSelections & "; " & _Translator.Translate("B") & " = " & .DisplayValue(If(ProductSelectionData.Diffusertype <> eProductGroupType.AirFilter, Me.ArrangementData.B.Value, Me.ArrangementData.A.Value), eUnit.UnitLength)
			End If
			sSelections = sSelections & "; " & _Translator.Translate("X1") & " = " & .DisplayValue(Me.ArrangementData.X1.Value, eUnit.UnitLength) & "; "
			sSelections = sSelections & _Translator.Translate("X2") & " = " & .DisplayValue(Me.ArrangementData.X2, eUnit.UnitLength) & "; ¶"
			sSelections = sSelections & _Translator.Translate("Y1") & " = " & .DisplayValue(Me.ArrangementData.Y1.Value, eUnit.UnitLength) & "; "
			sSelections = sSelections & _Translator.Translate("Y2") & " = " & .DisplayValue(Me.ArrangementData.Y2, eUnit.UnitLength) & "¶"

			tTitle = tTitle & _Translator.Translate("Comfort") & ":¶"
			If (ProductSelectionData.Diffusertype <> eProductGroupType.AirFilter) Then
				If Me.ComfortCriteriaData.EN15251 Then
					sSelections = sSelections & _Translator.Translate("Comfort criteria based on ") & _Translator.Translate(Me.ComfortCriteriaData.EN15251_Category)
				Else
					sSelections = sSelections & _Translator.Translate("No evaluation to EN15251")
				End If

				' The type of space may use "/" or "\" as separators. Each part is translated and
				' rejoined with "/", and the trailing "/" is trimmed. For example "Office\Open"
				' gives the two translated parts joined as "part1/part2".
				Dim myTextArray As String() = Me.ComfortCriteriaData.TypeOfSpace.Split("/"c, "\"c)
				For i = 0 To myTextArray.Length - 1
					myTextArray(i) = _Translator.Translate(myTextArray(i)) & "/"
				Next
				sSelections = sSelections & "¶" & _Translator.Translate("Type of space") &
			": " & String.Concat(myTextArray).Trim("/"c) & "¶"

				' Limit check done only when comfort criteria are evaluated. Air velocity is out
				' of range when the selected result's vH1 exceeds the target maximum. Sound power
				' is out of range when its value lies outside its own minimum and maximum. A NaN
				' maximum skips either check.
				If Me.ComfortCriteriaData.EN15251 Then
					Dim geschwIsAusserhalb = False
					If Not Double.IsNaN(Me.ComfortCriteriaData.AirVelocityTargetValue.MaxValue) Then
						Dim actualVal = SelectedResult.vH1
						Dim tarVal = Me.ComfortCriteriaData.AirVelocityTargetValue.MaxValue
						geschwIsAusserhalb = actualVal > tarVal
					End If
					Dim leistungIsAusserhalb = False
					If Not Double.IsNaN(Me.ComfortCriteriaData.SoundPowerLevelTargetValue.MaxValue) Then
						leistungIsAusserhalb = Me.ComfortCriteriaData.SoundPowerLevelTargetValue.Value < Me.ComfortCriteriaData.SoundPowerLevelTargetValue.MinValue OrElse Me.ComfortCriteriaData.SoundPowerLevelTargetValue.Value > Me.ComfortCriteriaData.SoundPowerLevelTargetValue.MaxValue
					End If
					' The message is assembled in English from fixed fragments, then translated,
					' and %1 is replaced by the translated category; no line is added when both
					' checks pass.
					Dim meldung = String.Empty
					If geschwIsAusserhalb Then
						meldung = "The air velocity"
						If leistungIsAusserhalb Then
							meldung = meldung & " and the sound power level are "
						Else
							meldung = meldung & " is "
						End If
						meldung = meldung & "outside the limits defined by %1."
					ElseIf leistungIsAusserhalb Then
						meldung = "The sound power level is outside the limits defined by %1."
					End If
					If Not String.IsNullOrEmpty(meldung) Then
						sSelections = sSelections & _Translator.Translate(meldung).Replace("%1", _Translator.Translate(Me.ComfortCriteriaData.EN15251_Category)) & "¶"
					End If

				End If

				sSelections = sSelections & _Translator.Translate("Maximal sound pressure level") & ": " & .valueWithUnitsToString(Me.ComfortCriteriaData.SoundPressureLevelTargetValue.Value, eUnit.UnitSoundPressureLevel, " ") & "¶"
				' Room attenuation is scaled with the sound power level unit factor and format
				' instead of valueWithUnitsToString, so it is shown with that unit.
				sSelections = sSelections & _Translator.Translate("Room attenuation") & ": " & (Me.ComfortCriteriaData.RoomAbsorption.Value * .Factor(eUnit.UnitSoundPowerLevel)).ToString(.Format(eUnit.UnitSoundPowerLevel, -1)) & " " & .Unit(eUnit.UnitSoundPowerLevel) & "¶"
				sSelections = sSelections & _Translator.Translate("Maximal air velocity") & ": " & .valueWithUnitsToString(Me.ComfortCriteriaData.AirVelocityTargetValue.Value, eUnit.UnitVelocity, " ") & "¶"
				sSelections = sSelections & _Translator.Translate("Room air temperature", True) & ": " & .valueWithUnitsToString(Me.ComfortCriteriaData.RoomAirTemperature.Value, eUnit.UnitTemperature, " ") & "¶"
				sSelections = sSelections & _Translator.Translate("Supply air temperature", True) & ": " & .valueWithUnitsToString(Me.ComfortCriteriaData.SupplyAirTemperature.Value, eUnit.UnitTemperature, " ")
			Else
				sSelections = sSelections & _Translator.Translate("Maximal sound power level") & ": " & .valueWithUnitsToString(Me.ComfortCriteriaData.SoundPowerLevelTargetValue.Value, eUnit.UnitSoundPressureLevel, " ") & "¶"
			End If

			' Both texts are handed over whole; the report layout is expected to pair their lines.
			_tmpLL23.Variables.Add("Wizard.Text", tTitle)
			_tmpLL23.Variables.Add("Wizard.Values", sSelections)

		End With

	End Sub

	''' <summary>
	''' Custom event so that its handlers live in a non-serialized list that can be recreated
	''' lazily. The raise loop reads Count once at its start, so a handler added during a raise runs
	''' only from the next raise on.
	''' </summary>
	Public Custom Event CalculationSucceded As Action(Of Integer, Object())
		AddHandler(value As Action(Of Integer, Object()))
			If _CalculationSuccededHandlers Is Nothing Then
				_CalculationSuccededHandlers = New List(Of Action(Of Integer, Object()))
			End If
			_CalculationSuccededHandlers.Add(value)
		End AddHandler
		RemoveHandler(value As Action(Of Integer, Object()))
			If _CalculationSuccededHandlers IsNot Nothing Then
				_CalculationSuccededHandlers.Remove(value)
			End If
		End RemoveHandler
		RaiseEvent(arg1 As Integer, arg2 As Object())
			If _CalculationSuccededHandlers IsNot Nothing Then
				For i = 0 To _CalculationSuccededHandlers.Count - 1
					_CalculationSuccededHandlers(i).Invoke(arg1, arg2)
				Next
			End If
		End RaiseEvent
	End Event

	''' <summary>
	''' Public entry point for calculation code to raise CalculationSucceded with a counter and a
	''' row of values.
	''' </summary>
	Public Sub OnCalculationSucceded(nCounter As Integer, sRow As Object())
		RaiseEvent CalculationSucceded(nCounter, sRow)
	End Sub

	''' <summary>
	''' Copies the selected result and the arrangement into the product data object passed in and
	''' returns the same object. It must be an AirDiffusersData, otherwise CType throws.
	''' SelectedResult must be set, because every diffuser group reads it.
	''' </summary>
	Public Overrides Function SetProductData(currentDataObject As CYSADEX.Core.ProductData.IProductDataBase) As CYSADEX.Core.ProductData.IProductDataBase
		Dim adData = CType(currentDataObject, AirDiffusersData)
		With adData

			Select Case ProductSelectionData.Diffusertype

				Case eProductGroupType.AirDiffuserCeilingDiffusers, eProductGroupType.AirDiffuserSwirlDiffusers, eProductGroupType.AirDiffuserLinearDiffusers_Start
					.Volumeflow.Value = SelectedResult.AirVolumeFlow


					' Select Case True runs the first case whose condition holds, so a 1 by 1
					' layout matches the first case even though the next two would also match.
					Select Case True
						' Example: 1 element in length and 4 in width picks the second case, which
						' sets a single row, DistanceA from B and DistanceX from the smaller of Y1
						' and Y2.
						Case Me.ArrangementData.ElementsInLength.Value = 1 And Me.ArrangementData.ElementsInWidth.Value = 1
							'Single Outlets oder parallel anordnung (linear systems)
							'Keine Einzugabe (a,b,x,y)
						Case Me.ArrangementData.ElementsInLength.Value = 1
							'nur Outlets in X Richtung Single oder Multi
							.SingleRowArrangement = True
							.DistanceA.Value = Me.ArrangementData.B.Value
							.DistanceX.Value = {Me.ArrangementData.Y1.Value, Me.ArrangementData.Y2}.Min()
						Case Me.ArrangementData.ElementsInWidth.Value = 1
							'nur Outlets in Y Richtung Single oder Multi
							.SingleRowArrangement = True
							.DistanceA.Value = Me.ArrangementData.A.Value
							.DistanceX.Value = {Me.ArrangementData.X1.Value, Me.ArrangementData.X2}.Min()

						Case Else
							'X,Y Multi
							.DistanceA.Value = Me.ArrangementData.A.Value
							.DistanceB.Value = Me.ArrangementData.B.Value
							.DistanceX.Value = {Me.ArrangementData.X1.Value, Me.ArrangementData.X2, Me.ArrangementData.Y1.Value, Me.ArrangementData.Y2}.Min()
					End Select

				Case eProductGroupType.AirDiffuserSlitDiffusers_Start
					.AirDiffusersOrdercode.FrontOrdercodeExtension = _OrdercodeIntern.FrontOrdercodeExtension

					.Volumeflow.Value = SelectedResult.AirVolumeFlow
					' A NaN spacing A means no spacing is given, and the blowing setting is used
					' instead of a distance.
					If Double.IsNaN(Me.ArrangementData.A.Value) Then
						.BlowingToVSD = Tools.Zalnero.eBlowingToVSD.Win
					Else
						.DistanceA.Value = Me.ArrangementData.A.Value
					End If

					' For slit diffusers DistanceX takes the larger edge distance in the direction
					' of the orientation, while the other groups take the smaller one.
					If (Me.ArrangementData.IsOrientationWidthwise) Then
						.DistanceX.Value = System.Math.Max(Me.ArrangementData.Y1.Value, Me.ArrangementData.Y2)
					Else
						.DistanceX.Value = System.Math.Max(Me.ArrangementData.X1.Value, Me.ArrangementData.X2)
					End If
			End Select

			' Example: a room height of 3.0 gives DistanceH1 = 3.0 - 1.8 = 1.2.
			.DistanceH1.Value = ProductSelectionData.Height.Value - 1.8

			.DeltaT.Value = Me.ComfortCriteriaData.DeltaT
			' Only the first quantity is passed on; Quantity2 is not written to the product data.
			.Quantity = Me.Quantity
		End With

		Return adData
	End Function

	''' <summary>
	''' Sets both quantities at once; leaving qty2 out resets the second quantity to 0.
	''' </summary>
	Public Sub SetQuantities(qty1 As Integer, Optional qty2 As Integer = 0)
		_Quantity = qty1
		_Quantity2 = qty2
	End Sub

	''' <summary>
	''' Returns up to three acoustic sets from the selected result, for the base, 45 and 90 variants
	''' in that order. Any exception, such as one from a missing result, is swallowed, and the list
	''' holds only the sets added before it, possibly none.
	''' </summary>
	Public Overrides Function GetAcousticPropertySets() As List(Of AcousticPropertySet)
		Dim acousticPropertySets As New List(Of AcousticPropertySet)
		Try
			acousticPropertySets.Add(New AcousticPropertySet With {
							.Dp = SelectedResult.dPt,
							.LWA = SelectedResult.LWA,
							.NC = SelectedResult.NC
						})
			acousticPropertySets.Add(New AcousticPropertySet With {
							.Dp = SelectedResult.dPt45,
							.LWA = SelectedResult.LWA45,
							.NC = SelectedResult.NC45
						})
			acousticPropertySets.Add(New AcousticPropertySet With {
							.Dp = SelectedResult.dPt90,
							.LWA = SelectedResult.LWA90,
							.NC = SelectedResult.NC90
						})
		Catch ex As Exception

		End Try

		Return acousticPropertySets
	End Function

	''' <summary>
	''' Snapshot for the common wizard services. The arrangement and comfort criteria objects are
	''' handed over as they are, while the selection values are read through their getters. Air
	''' volume flow, air change rate and cooling load are therefore recomputed at this call.
	''' </summary>
	Public Function GetBaseData() As given.RoomWizardDataBase
		Dim d As New given.RoomWizardDataBase()
		d.ArrangementData = ArrangementData
		d.ComfortCriteriaData = ComfortCriteriaData
		d.ProductSelectionData = New given.ProductSelectionData
		With d.ProductSelectionData
			.Height = ProductSelectionData.Height
			.Width = ProductSelectionData.Width
			.Length = ProductSelectionData.Length
			.AirVolumeFlow = ProductSelectionData.AirVolumeFlow
			.AirChangeRate = ProductSelectionData.AirChangeRate
			.CoolingHeatingLoad = ProductSelectionData.CoolingHeatingLoad
			.DiffuserType = ProductSelectionData.Diffusertype
			.RoomAirTemperature = ProductSelectionData.RoomAirTemperature
			.SupplyAirTemperature = ProductSelectionData.SupplyAirTemperature
		End With
		Return d
	End Function

	''' <summary>
	''' Product filter for the wizard. The product list is shared, and the selection is stored as a
	''' list of deselected names, so every product counts as selected until it is switched off.
	''' </summary>
	<Serializable>
	<DataContract>
	Public Class FilterDataObject
		<Obsolete("REFACTOR", True)>
		Private Const LWA_BOUNDERY As Double = 30

		<DataMember()>
		Private _AllowedProducts As List(Of String)

		<DataMember()>
		Private _NumberOfSelections As String

		<Obsolete("REFACTOR", False)>
		Private Shared _Numbers As String() = {"1", "2", "5", "10", CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("unlimited")}

		<Obsolete("REFACTOR", False)>
		<DataMember(IsRequired:=False)>
		Private _NotSelectedProducts As List(Of String)

		<Obsolete("REFACTOR", False)>
		<DataMember(IsRequired:=False)>
		Private _Orientation As eOrientation

		Public Sub New()
			_AllowedProducts = New List(Of String)
			_NotSelectedProducts = New List(Of String)
			_Orientation = eOrientation.Undefined
		End Sub

		''' <summary>
		''' Only the deselection list is recreated here; the other members come from the stream.
		''' </summary>
		<OnDeserializing()>
		Private Sub OnDeserializing(context As StreamingContext)
			_NotSelectedProducts = New List(Of String)
		End Sub

		Public ReadOnly Property AllowedProducts() As List(Of String)
			Get
				Return _AllowedProducts
			End Get
		End Property

		Public Property NumberOfSelections() As String
			Get
				Return _NumberOfSelections
			End Get
			Set(value As String)
				_NumberOfSelections = value
			End Set
		End Property

		''' <summary>
		''' Set the Selection of eOrientation
		''' </summary>
		<Obsolete("REFACTOR", True)>
		Public Property Orientation() As eOrientation
			Get
				Return Me._Orientation
			End Get
			Set(value As eOrientation)
				Me._Orientation = value
			End Set
		End Property

		<Obsolete("REFACTOR", True)>
		Public Shared ReadOnly Property Numbers() As String()
			Get
				Return _Numbers
			End Get
		End Property

		<Obsolete("REFACTOR", True)>
		Private ReadOnly Property ProductIndex(name As String) As Integer
			Get
				Return Array.IndexOf(Products, name)
			End Get
		End Property

		Public Property ProductIsSelected(name As String) As Boolean
			Get
				' _NotSelectedProducts is an optional contract member and constructors do not
				' run on deserialization, so OnDeserializing creates it before the data is
				' read.
				Return Not _NotSelectedProducts.Contains(name)
			End Get
			Set(value As Boolean)
				' Deselecting adds a name at most once, so repeated calls leave no duplicates;
				' selecting removes it, and removing a name that is absent does nothing.
				If Not value Then
					If Not _NotSelectedProducts.Contains(name) Then
						_NotSelectedProducts.Add(name)
					End If
				Else
					_NotSelectedProducts.Remove(name)
				End If
			End Set
		End Property

		''' <summary>
		''' Shared list from the calculation class; when that list is Nothing an empty array is
		''' returned, so callers can enumerate without a null check.
		''' </summary>
		Public Shared ReadOnly Property Products() As String()
			Get
				Dim result As String()
				If AirDiffusersRoomWizardCalculations.Products Is Nothing Then
					result = {}
				Else
					result = AirDiffusersRoomWizardCalculations.Products
				End If
				Return result
			End Get
		End Property

		<Obsolete("REFACTOR", True)>
		Public Function OrientationIsWanted(orientation As eOrientation) As Boolean
			Dim result As Boolean = True
			Try
				If Me._Orientation = eOrientation.Undefined Then
					result = True
				ElseIf Me._Orientation = orientation Then
					result = True
				Else
					result = False
				End If
			Catch ex As Exception
				result = True
			End Try
			Return result
		End Function
	End Class

	''' <summary>
	''' Room dimensions, temperatures and air demand. Only the air change rate value is stored; air
	''' volume flow and cooling load are derived from it and the dimensions on every read, and their
	''' setters write back into that air change rate.
	''' </summary>
	<Serializable>
	<DataContract>
	Public Class ProductSelectionDataObject

		<DataMember()>
		Private _AirChangeRate As MinMaxValue

		<DataMember()>
		Private _Diffusertype As eProductGroupType

		<DataMember()>
		Private _Height As MinMaxValue

		<DataMember()>
		Private _Width As MinMaxValue

		<DataMember()>
		Private _Length As MinMaxValue

		<DataMember()>
		Private _RoomAirTemperature As MinMaxValue

		<DataMember()>
		Private _SupplyAirTemperature As MinMaxValue

		<Obsolete("REFACTOR")>
		<DataMember(IsRequired:=False)>
		Private _CoolingHeatingLoad As MinMaxValue

		<CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>
		<Obsolete("REFACTOR")>
		<DataMember(IsRequired:=False)>
		Private _IsAirChangeRatePrimaryInput As Boolean

		<CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>
		<Obsolete("REFACTOR")>
		<DataMember(IsRequired:=False)>
		Private _IsAirVolumeFlowPrimaryInput As Boolean

		<CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>
		<Obsolete("REFACTOR")>
		<DataMember(IsRequired:=False)>
		Private _IsCoolingHeatingLoadPrimaryInput As Boolean

		''' <summary>
		''' Recomputed from the flow and volume, so it returns the stored value. Example: height 3,
		''' length 10, width 5 give a volume of 150. A stored rate of 4 gives a flow of 4 × 150 /
		''' 3.6 ≈ 166.67, and 166.67 / 150 × 3.6 = 4. A zero volume gives NaN, because 0/0 in Double
		''' is NaN.
		''' </summary>
		<CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>
		Public Property AirChangeRate() As MinMaxValue
			Get
				Return New MinMaxValue With {.Value = Me.AirVolumeFlow.Value / Me.Volume * 3.6, .MinValue = Me._AirChangeRate.MinValue, .MaxValue = Me._AirChangeRate.MaxValue}
			End Get
			Set(value As MinMaxValue)
				value.Value = value.Value
				Me._AirChangeRate = value
			End Set
		End Property

		Public Property AirVolumeFlow() As MinMaxValue
			Get
				' The minimum and maximum do not come from this object: they are taken from the
				' application settings' air change rate range and scaled by the same volume / 3.6.
				Dim appSettings As SettingsData = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService).GetSettings(Of SettingsData)(Nothing)
				Return New MinMaxValue With {.Value = _AirChangeRate.Value * Me.Volume / 3.6, .MinValue = appSettings.AirChangeRate.MinValue * Me.Volume / 3.6, .MaxValue = appSettings.AirChangeRate.MaxValue * Me.Volume / 3.6}
			End Get
			Set(value As MinMaxValue)
				' Only the value is used; the minimum and maximum of the argument are ignored, and
				' the stored rate object is changed in place.
				Me._AirChangeRate.Value = value.Value * 3.6 / Me.Volume
			End Set
		End Property

		Public Property CoolingHeatingLoad() As MinMaxValue
			Get
				Dim toReturn As New MinMaxValue
				' Example: a flow of 166.67 with room 20 and supply 12 gives 166.67 × 3.6 × 8 ×
				' 0.336 / (10 × 5) ≈ 32.26. Abs makes the result the same for heating and cooling,
				' and equal temperatures give 0.
				toReturn.Value = AirVolumeFlow.Value * 3.6 * System.Math.Abs(_RoomAirTemperature.Value - _SupplyAirTemperature.Value) * 0.336 / (Me._Length.Value * Me._Width.Value)
				' This member is optional in the contract and may be missing after
				' deserialization, so it is created here before its limits are read.
				If IsNothing(Me._CoolingHeatingLoad) Then Me._CoolingHeatingLoad = New MinMaxValue()
				toReturn.MinValue = Me._CoolingHeatingLoad.MinValue
				toReturn.MaxValue = Me._CoolingHeatingLoad.MaxValue
				Return toReturn
			End Get
			Set(value As MinMaxValue)
				' Inverse of the getter: 32.26 × 50 / 3.6 / 0.336 / 8 ≈ 166.67 is the flow stored
				' through AirVolumeFlow. Equal room and supply temperatures divide by zero and
				' give an infinite flow.
				Me.AirVolumeFlow = New MinMaxValue With {.Value = value.Value * Me.Length.Value * Me.Width.Value / 3.6 / 0.336 / System.Math.Abs(_RoomAirTemperature.Value - _SupplyAirTemperature.Value)}
				Me._CoolingHeatingLoad = value
			End Set
		End Property

		<Obsolete("REFACTOR", True)>
		Public Property IsAirChangeRatePrimaryInput() As Boolean
			Get
				Return Me._IsAirChangeRatePrimaryInput
			End Get
			Set(value As Boolean)
				Me._IsAirChangeRatePrimaryInput = value
				If _IsAirChangeRatePrimaryInput = True Then
					Me._IsAirVolumeFlowPrimaryInput = False
					Me._IsCoolingHeatingLoadPrimaryInput = False
				End If
			End Set
		End Property

		<Obsolete("REFACTOR", True)>
		Public Property IsAirVolumeFlowPrimaryInput() As Boolean
			Get
				Return Me._IsAirVolumeFlowPrimaryInput
			End Get
			Set(value As Boolean)
				Me._IsAirVolumeFlowPrimaryInput = value
				If _IsAirVolumeFlowPrimaryInput = True Then
					Me._IsAirChangeRatePrimaryInput = False
					Me._IsCoolingHeatingLoadPrimaryInput = False
				End If
			End Set
		End Property

		<Obsolete("REFACTOR", True)>
		Public Property IsCoolingHeatingLoadPrimaryInput() As Boolean
			Get
				Return Me._IsCoolingHeatingLoadPrimaryInput
			End Get
			Set(value As Boolean)
				Me._IsCoolingHeatingLoadPrimaryInput = value
				If _IsCoolingHeatingLoadPrimaryInput = True Then
					Me._IsAirChangeRatePrimaryInput = False
					Me._IsAirVolumeFlowPrimaryInput = False
				End If
			End Set
		End Property

		Public Property Diffusertype() As eProductGroupType
			Get
				Return Me._Diffusertype
			End Get
			Set(value As eProductGroupType)
				Me._Diffusertype = value
			End Set
		End Property

		<Obsolete("REFACTOR", True)>
		Public ReadOnly Property IsSwirlDiffuser() As Boolean
			Get
				Return Me._Diffusertype = eProductGroupType.AirDiffuserSwirlDiffusers
			End Get
		End Property

		<Obsolete("REFACTOR", True)>
		Public ReadOnly Property IsCeilingDiffuser() As Boolean
			Get
				Return Me._Diffusertype = eProductGroupType.AirDiffuserCeilingDiffusers
			End Get
		End Property

		<Obsolete("REFACTOR", True)>
		Public ReadOnly Property IsSlotDiffuser() As Boolean
			Get
				Return Me._Diffusertype = eProductGroupType.AirDiffuserSlitDiffusers_Start
			End Get
		End Property

		Public Property Height() As MinMaxValue
			Get
				Return Me._Height
			End Get
			Set(value As MinMaxValue)
				Me._Height = value
			End Set
		End Property

		Public Property Length() As MinMaxValue
			Get
				Return Me._Length
			End Get
			Set(value As MinMaxValue)
				Me._Length = value
				' Ties the width's upper limit to the room length, so a new length also caps the
				' allowed width.
				Me._Width.MaxValue = value.Value
			End Set
		End Property

		Public Property Width() As MinMaxValue
			Get
				Return Me._Width
			End Get
			Set(value As MinMaxValue)
				Me._Width = value
			End Set
		End Property

		''' <summary>
		''' Product of the three current dimension values. Every derived flow and rate divides by or
		''' multiplies by it, so all three dimensions must be set before those are read.
		''' </summary>
		Public ReadOnly Property Volume() As Double
			Get
				Return Me.Height.Value * Me.Length.Value * Me.Width.Value
			End Get
		End Property

		Public Property SupplyAirTemperature() As MinMaxValue
			Get
				Return Me._SupplyAirTemperature
			End Get
			Set(value As MinMaxValue)
				Me._SupplyAirTemperature = value
			End Set
		End Property

		Public Property RoomAirTemperature() As MinMaxValue
			Get
				Return Me._RoomAirTemperature
			End Get
			Set(value As MinMaxValue)
				Me._RoomAirTemperature = value
			End Set
		End Property

		<Obsolete("REFACTOR", True)>
		Public ReadOnly Property LoadInfo() As String
			Get
				Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
				Dim _UnitSetLocal As clsUnits = New clsUnits(_SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
				Dim t As String = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("The cooling/heating load and comfort criteria are calculated on the basis of %1 room air and %2 supply air temperature. You can change the temperatures at step 4 of the wizard.")
				' Both temperatures are passed through C2F of the current unit set and formatted
				' with its temperature format before being put into the translated text.
				Dim tRoom = _UnitSetLocal.C2F(Me.RoomAirTemperature.Value).ToString(_UnitSetLocal.Format(eUnit.UnitTemperature, -1))
				Dim tSupply = _UnitSetLocal.C2F(Me.SupplyAirTemperature.Value).ToString(_UnitSetLocal.Format(eUnit.UnitTemperature, -1))

				Return t.Replace("%1", tRoom & _UnitSetLocal.Unit(eUnit.UnitTemperature)).Replace("%2", tSupply & _UnitSetLocal.Unit(eUnit.UnitTemperature))
			End Get
		End Property
	End Class


End Class
