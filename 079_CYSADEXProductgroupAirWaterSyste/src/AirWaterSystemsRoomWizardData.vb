' Holds the state of the air-water room wizard: product selection inputs, comfort criteria,
' ceiling raster, outlet arrangement and the product filter. All of it is seeded from the room
' wizard settings whenever an instance is built or deserialized. The nested
' ProductSelectionDataObject derives volume flow and total thermal capacities from the room
' dimensions. WizradDataObject decides which products, orientations and sound levels pass the
' result filter. Calculation results sit in sorted lists and reach listeners through
' CalculationSucceded, which OnCalculationSucceded raises; LLDefineDataForPrint turns the state
' into report variables and GetBaseData copies it into a RoomWizardDataBase.
Imports System.Drawing
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Services.Wizard.Data
Imports CYSADEX.Services.Wizard.Data.AirWaterSystem
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports Tools.Interchange
Imports Tools.Zalnero


''' <summary>
''' Wizard für AWS-Produkte. <br />
''' Hält Produkt- und Wizard-Daten als Eigenschaften.
''' </summary>
<Serializable, DataContract()> Public Class AirWaterSystemsRoomWizardData
    Inherits WizardDataBase

    ''' <summary>
    ''' Parallel distance limits, passed together with the serial limits below to the outlet
    ''' restrictions built in InitData. The serial maximum of Double.MaxValue leaves serial spacing
    ''' unbounded above.
    ''' </summary>
    Public Const MIN_PARALLEL_DISTANCE As Double = 1
    Public Const MAX_PARALLEL_DISTANCE As Double = 6
    Public Const MIN_SERIAL_DISTANCE As Double = 0
    Public Const MAX_SERIAL_DISTANCE As Double = Double.MaxValue

#Region " Properties "

    ''' <summary>
    ''' Data members are written by the data contract serializer. On reading, InitData first refills
    ''' every field from settings, and the stream then overwrites the members it contains.
    ''' </summary>
    <DataMember> Private _ArrangementData As OutletArrangementData
    <DataMember> Private _ComfortCriteriaData As ComfortCriteriaDataObject
    <DataMember> Private _wizradData As WizradDataObject
    <DataMember> Private _OrderCode As AirWaterSystemsOrderCode
    <DataMember> Private _ProductSelectionData As ProductSelectionDataObject
    <DataMember> Private _ProductKey As String
    <DataMember> Private _RasterData As RasterDataObject
    ''' <summary>
    ''' The result the user picked; unlike the result list below, it is a data member and survives
    ''' serialization.
    ''' </summary>
    <DataMember> Private _selectedResult As Global.CYSADEX.Services.Wizard.Data.AirWaterSystem.RoomWizardResult
    ''' <summary>
    ''' Not a data member and marked NonSerialized, so after deserialization it is Nothing until the
    ''' Results getter creates a new empty list.
    ''' </summary>
    <NonSerialized> Private _Results As System.Collections.Generic.SortedList(Of String, Global.CYSADEX.Services.Wizard.Data.AirWaterSystem.RoomWizardResult)
    ''' <summary>
    ''' Not a data member either, so the data contract serializer leaves it out; the StlResults
    ''' getter creates it on first read.
    ''' </summary>
    Private _stlResults As SortedList(Of String, String())
    ''' <summary>
    ''' Handler storage for the custom event. It is NonSerialized and only created by the first
    ''' AddHandler, so it stays Nothing while nobody listens.
    ''' </summary>
    <NonSerialized> Private _CalculationSuccededHandlers As List(Of Action(Of Integer, String()))

    ''' <summary>
    ''' A custom event keeps the handlers in a plain list owned by this class; RaiseEvent calls them
    ''' in the order they were added.
    ''' </summary>
    Public Custom Event CalculationSucceded As Action(Of Integer, String())
        AddHandler(value As Action(Of Integer, String()))
            If _CalculationSuccededHandlers Is Nothing Then
                _CalculationSuccededHandlers = New List(Of Action(Of Integer, String()))
            End If
            _CalculationSuccededHandlers.Add(value)
        End AddHandler
        RemoveHandler(value As Action(Of Integer, String()))
            ' Removing before any handler was added does nothing. List.Remove drops only the first
            ' matching delegate when the same one was added twice.
            If _CalculationSuccededHandlers IsNot Nothing Then
                _CalculationSuccededHandlers.Remove(value)
            End If
        End RemoveHandler
        RaiseEvent(nCounter As Integer, sRow As String())
            ' Nothing is raised when no list exists. The sRow check sits inside the loop, so a
            ' Nothing row reaches no handler at all.
            If _CalculationSuccededHandlers IsNot Nothing Then
                For index As Integer = 0 To _CalculationSuccededHandlers.Count - 1
                    If sRow IsNot Nothing Then
                        _CalculationSuccededHandlers(index).Invoke(nCounter, sRow)
                    End If
                Next
            End If
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Every new instance is seeded from the room wizard settings, so ISettingsService must be
    ''' resolvable through the service locator before construction.
    ''' </summary>
    Public Sub New()

        Call InitData()

    End Sub

    ''' <summary>
    ''' Deserialisieren.
    ''' </summary>
    ''' <param name="context">Context.</param>
    <OnDeserializing()> Private Sub OnDeserializing(context As StreamingContext)

        ' The data contract serializer creates the object without running the constructor.
        ' InitData therefore runs here to build the nested objects and defaults before the
        ' serialized members are applied.
        Call InitData()

    End Sub

    ''' <summary>
    ''' Initialisieren der Daten, die zur Laufzeit existieren, bspw. von Einstellungen benötigte Daten, die nicht serialisiert sind.
    ''' </summary>
    Private Sub InitData()

        ' Settings are fetched through the service locator on every call; the room wizard part of
        ' the air-water settings supplies every default below.
        Dim deviceConfig As AirWaterSystemsSettingsData.AirWaterSystemsRoomWizardSettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of AirWaterSystemsSettingsData)(Nothing).RoomWizardSettings

        ' Width is assigned before Length in this initializer, and the order matters. The Length
        ' setter writes the new length into the current width's MaxValue, so that cap only lands
        ' on the configured width if the width is already there.
        _ProductSelectionData = New ProductSelectionDataObject With {.AirChangeRate = deviceConfig.AirChangeRate,
                                                                     .AirDischargeType = deviceConfig.AirDischargeType,
                                                                     .CoolAirTemperature = deviceConfig.CoolAirTemperature,
                                                                     .CoolRoomTemperature = deviceConfig.CoolRoomTemperature,
                                                                     .CoolSpecificThermalCapacity = deviceConfig.CoolSpecificThermalCapacity,
                                                                     .CoolWaterFlowTemperature = deviceConfig.CoolWaterFlowTemperature,
                                                                     .HeatAirTemperature = deviceConfig.HeatAirTemperature,
                                                                     .HeatRoomTemperature = deviceConfig.HeatRoomTemperature,
                                                                     .HeatSpecificThermalCapacity = deviceConfig.HeatSpecificThermalCapacity,
                                                                     .HeatWaterFlowTemperature = deviceConfig.HeatWaterFlowTemperature,
                                                                     .Height = deviceConfig.Height,
                                                                     .Humidity = deviceConfig.Humidity,
                                                                     .InstallationHeight = deviceConfig.InstallationHeight,
                                                                     .IsFlushMounted = deviceConfig.IsFlushMounted,
                                                                     .IsAirChangeRateSelected = deviceConfig.IsAirChangeRateSelected,
                                                                     .Width = deviceConfig.Width,
                                                                     .Length = deviceConfig.Length,
                                                                     .Operation = deviceConfig.Operation}

        ' The comfort criteria take room dimensions, air change rate and the cooling temperatures
        ' from the product selection just built, so it has to exist first. The remaining criteria
        ' come straight from settings.
        _ComfortCriteriaData = New ComfortCriteriaDataObject(_ProductSelectionData.Height,
                                                             _ProductSelectionData.Length,
                                                             _ProductSelectionData.Width,
                                                             _ProductSelectionData.AirChangeRate,
                                                             deviceConfig.AirVelocityTargetValue,
                                                             deviceConfig.EN15251,
                                                             deviceConfig.EN15251_Category,
                                                             deviceConfig.RoomAbsorption,
                                                             _ProductSelectionData.CoolRoomTemperature,
                                                             deviceConfig.SoundPressureLevelTargetValue,
                                                             _ProductSelectionData.CoolAirTemperature,
                                                             deviceConfig.TypeOfSpace)

        ' The minimum wall distances start equal to the configured raster offsets.
        ' IsArrangementRaster and IsManualOffset both take the same IsManualOffset setting.
        _RasterData = New RasterDataObject With {.Height = _ProductSelectionData.Height,
                                                 .IsArrangementRaster = deviceConfig.IsManualOffset,
                                                 .Length = _ProductSelectionData.Length,
                                                 .OffsetX = deviceConfig.RasterOffsetX,
                                                 .OffsetY = deviceConfig.RasterOffsetY,
                                                 .MinimumDistanceToWallInX = deviceConfig.RasterOffsetX,
                                                 .MinimumDistanceToWallInY = deviceConfig.RasterOffsetY,
                                                 .IsManualOffset = deviceConfig.IsManualOffset,
                                                 .Type = deviceConfig.RasterType,
                                                 .TypeNames = deviceConfig.RasterTypeNames,
                                                 .Types = deviceConfig.RasterTypes,
                                                 .SizeX = deviceConfig.RasterSizeX,
                                                 .SizeY = deviceConfig.RasterSizeY,
                                                 .Width = _ProductSelectionData.Width}

        ' The parallel limits 1 to 6 and the serial limits 0 to Double.MaxValue come from the
        ' class constants; the last two arguments are passed as literals.
        Dim restrictions As OutletArrangementData.OutletRestictions = New OutletArrangementData.OutletRestictions(MIN_PARALLEL_DISTANCE, MAX_PARALLEL_DISTANCE, MIN_SERIAL_DISTANCE, MAX_SERIAL_DISTANCE, 0, 0.19)

        ' The arrangement is built for perforated plates and receives the raster object created
        ' above, so the raster has to be built first.
        _ArrangementData = New OutletArrangementData(eOutletType.PerforatedPlates, restrictions, _RasterData)

        ' Slot type, orientation, symmetry, automatic mode and the distances B and A are then
        ' taken from settings.
        _ArrangementData.SlotType = deviceConfig.ArrangementSlotType
        _ArrangementData.Orientation = deviceConfig.ArrangementOrientation
        _ArrangementData.SymmetricalArrangement = deviceConfig.ArrangementSymmetrical
        _ArrangementData.AutomaticalArrangement = deviceConfig.ArrangementAutomatic
        _ArrangementData.B = deviceConfig.ArrangementDistanceB
        _ArrangementData.A = deviceConfig.ArrangementDistanceA

        ' The filter starts with every product the calculation knows, or none if it has none. All
        ' of them are selected, because the exclusion list starts empty.
        _wizradData = New WizradDataObject()
        _wizradData.AllowedProducts.AddRange(WizradDataObject.Products)
        _wizradData.NumberOfSelections = deviceConfig.NumberOfSelections

    End Sub

    ''' <summary> Als <see cref="OutletArrangementData"/> verwendete Arrangiertool-Daten.</summary>
    Public ReadOnly Property ArrangementData() As OutletArrangementData
        Get
            Return _ArrangementData
        End Get
    End Property

    ''' <summary> <see cref="ComfortCriteriaDataObject"/> als Daten für Behaglichkeitskrieterien.</summary>
    Public ReadOnly Property ComfortCriteriaData() As ComfortCriteriaDataObject
        Get
            Return _ComfortCriteriaData
        End Get
    End Property

    ''' <summary>
    ''' Daten vom Typ de Raumarrangierwizards (WizradDataObject)
    ''' </summary>
    Public ReadOnly Property WizradData() As WizradDataObject
        Get
            Return _wizradData
        End Get
    End Property

    ''' <summary> Als <see cref="AirWaterSystemsOrderCode"/> verwendeter Bestellcode.</summary>
    Public Property OrderCode() As AirWaterSystemsOrderCode
        Get
            Return _OrderCode
        End Get
        Set
            _OrderCode = Value
        End Set
    End Property

    ''' <summary> Ergebnis der Produktauswahl mit der Wizard-Rechenlogik.</summary>
    Public Property ProductKey() As String
        Get
            Return _ProductKey
        End Get
        Set
            _ProductKey = Value
        End Set
    End Property

    ''' <summary> Daten zur Produktauswahl (<see cref="ProductSelectionDataObject"/>).</summary>
    Public ReadOnly Property ProductSelectionData() As ProductSelectionDataObject
        Get
            Return _ProductSelectionData
        End Get
    End Property

    ''' <summary>
    ''' Outlet count is the product of the elements in length and width; 3 and 4 give 12. CInt
    ''' rounds the product to the nearest integer.
    ''' </summary>
    Public Overrides ReadOnly Property Quantity As Integer
        Get
            Return CInt(ArrangementData.ElementsInLength.Value * ArrangementData.ElementsInWidth.Value)
        End Get
    End Property

    ''' <summary>
    ''' Shows the count followed by length x width; 3 in length and 4 in width give "12 (3x4)".
    ''' </summary>
    Public Overrides ReadOnly Property QuantityDisplay As String
        Get
            Return $"{Quantity.ToString()} ({ArrangementData.ElementsInLength.Value}x{ArrangementData.ElementsInWidth.Value})"
        End Get
    End Property

    Public ReadOnly Property RasterData() As RasterDataObject
        Get
            Return _RasterData
        End Get
    End Property

    ''' <summary>
    ''' The getter never returns Nothing: after Nothing is assigned, the next read creates a new
    ''' empty list.
    ''' </summary>
    Public Property StlResults() As SortedList(Of String, String())
        Get
            If _stlResults Is Nothing Then
                _stlResults = New SortedList(Of String, String())
            End If
            Return _stlResults
        End Get
        Set
            _stlResults = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation as StlResults. This is also what restores the list after deserialization,
    ''' since the field is not serialized.
    ''' </summary>
    Public Property Results() As System.Collections.Generic.SortedList(Of String, Global.CYSADEX.Services.Wizard.Data.AirWaterSystem.RoomWizardResult)
        Get
            If _Results Is Nothing Then
                _Results = New SortedList(Of String, Global.CYSADEX.Services.Wizard.Data.AirWaterSystem.RoomWizardResult)
            End If
            Return _Results
        End Get
        Set
            _Results = Value
        End Set
    End Property

    Public Property SelectedResult() As Global.CYSADEX.Services.Wizard.Data.AirWaterSystem.RoomWizardResult
        Get
            Return _selectedResult
        End Get
        Set
            _selectedResult = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Legt die ListLabel-Daten für den Arrangierwizard fest.
    ''' </summary>
    ''' <param name="llo">Instanz des ListLabel-Objekts.</param>
    Public Overrides Sub LLDefineDataForPrint(llo As Object)

        ' The argument must be the ListLabel object itself, otherwise the cast throws
        ' InvalidCastException before any variable is added.
        Dim ll As evrilix.ListLabel23.ListLabel = CType(llo, evrilix.ListLabel23.ListLabel)

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        ' Units object built from the configured unit-system shortcut. Every length, flow,
        ' capacity, temperature and level below is formatted through it.
        Dim units As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        ll.Variables.Add("WizardDataAvailable", True)
        ' The font is disposed when the Using block ends, after the arrangement picture has been
        ' drawn with it and stored as a report variable.
        Using arrangementFont As New Font("Arial", 10)
            ll.Variables.Add("Picture_2.Bitmap", DrawingTools.GetDiffusersArrangementPicture(ArrangementData, 300, 450, arrangementFont, True, True, False))
        End Using

        With units

            ' Two parallel texts are built: tmpDimensions holds the labels and tmpDimensionsSign
            ' the values. Up to the comfort block, each branch adds the same number of line breaks
            ' to both texts, so label line n matches value line n.
            Dim tmpDimensions As String = translatingService.Translate("Room dimensions") + " [" + .Unit(clsUnits.eUnit.Length) + "]:" + vbCrLf
            Dim tmpDimensionsSign As String = translatingService.Translate("Height") + " = " + .DisplayValue(ProductSelectionData.Height.Value, clsUnits.eUnit.Length) + "; "
            tmpDimensionsSign += translatingService.Translate("Length") + " = " + .DisplayValue(ProductSelectionData.Length.Value, clsUnits.eUnit.Length) + "; "
            tmpDimensionsSign += translatingService.Translate("Width") + " = " + .DisplayValue(ProductSelectionData.Width.Value, clsUnits.eUnit.Length) + vbCrLf

            ' For flush mounting, the installation height row is replaced by a blank line in both
            ' texts, which keeps labels and values aligned.
            If ProductSelectionData.IsFlushMounted Then
                tmpDimensions += vbCrLf
                tmpDimensionsSign += vbCrLf
            Else
                tmpDimensions += translatingService.Translate("Installation height") + ":" + vbCrLf
                tmpDimensionsSign += .valueWithUnitsToString(ProductSelectionData.InstallationHeight.Value, clsUnits.eUnit.Length, " ") + vbCrLf
            End If

            ' The input the user chose leads. With air change rate selected, it comes first with
            ' the derived volume flow in brackets, and the capacity row shows specific capacity;
            ' otherwise volume flow leads and total capacity is shown.
            If ProductSelectionData.IsAirChangeRateSelected Then
                tmpDimensions += translatingService.Translate("Air change rate") + ":" + vbCrLf
                tmpDimensionsSign += .DisplayValue(ProductSelectionData.AirChangeRate.Value, clsUnits.eUnit.AirChangeRate) + " ("
                tmpDimensionsSign += translatingService.Translate("Volume flow") + ": "
                tmpDimensionsSign += .valueWithUnitsToString(ProductSelectionData.AirVolumeFlow.Value, clsUnits.eUnit.AirVolumeFlow, " ") + ")" + vbCrLf

                tmpDimensions += translatingService.Translate("Specific thermal capacity") + ":" + vbCrLf
                tmpDimensionsSign += .valueWithUnitsToString(ProductSelectionData.CoolSpecificThermalCapacity.Value, clsUnits.eUnit.SpecificThermalCapacity, " ")
                ' The cooling value is always printed. For any operation other than cooling, it is
                ' tagged as cooling and the heating value follows, tagged as heating.
                If ProductSelectionData.Operation <> eOperation.Cooling Then
                    tmpDimensionsSign += "("
                    tmpDimensionsSign += translatingService.Translate("Cool.")
                    tmpDimensionsSign += "), "
                    tmpDimensionsSign += .valueWithUnitsToString(ProductSelectionData.HeatSpecificThermalCapacity.Value, clsUnits.eUnit.SpecificThermalCapacity, " ")
                    tmpDimensionsSign += "("
                    tmpDimensionsSign += translatingService.Translate("Heat.")
                    tmpDimensionsSign += ")"
                End If

                tmpDimensionsSign += vbCrLf
            Else
                tmpDimensions += translatingService.Translate("Volume flow") + ":" + vbCrLf
                tmpDimensionsSign += .valueWithUnitsToString(ProductSelectionData.AirVolumeFlow.Value, clsUnits.eUnit.AirVolumeFlow, " ") + " ("
                tmpDimensionsSign += translatingService.Translate("Air change rate") + ": "
                tmpDimensionsSign += .DisplayValue(ProductSelectionData.AirChangeRate.Value, clsUnits.eUnit.AirChangeRate) + ")" + vbCrLf

                tmpDimensions += translatingService.Translate("Total thermal capacity") + ":" + vbCrLf
                tmpDimensionsSign += .valueWithUnitsToString(ProductSelectionData.CoolTotalThermalCapacity.Value, clsUnits.eUnit.ThermalCapacity, " ")
                If ProductSelectionData.Operation <> eOperation.Cooling Then
                    tmpDimensionsSign += "("
                    tmpDimensionsSign += translatingService.Translate("Cool.")
                    tmpDimensionsSign += "), "
                    tmpDimensionsSign += .valueWithUnitsToString(ProductSelectionData.HeatTotalThermalCapacity.Value, clsUnits.eUnit.ThermalCapacity, " ")
                    tmpDimensionsSign += "("
                    tmpDimensionsSign += translatingService.Translate("Heat.")
                    tmpDimensionsSign += ")"
                End If

                tmpDimensionsSign += vbCrLf
            End If

            ' Raster_NO matches no case, so neither text gets a raster row. Raster_Special prints
            ' "No Raster" against an empty value line.
            Select Case ArrangementData.Raster.Type

                Case eRaster.Raster_Special
                    tmpDimensions += translatingService.Translate("No Raster") + vbCrLf
                    tmpDimensionsSign += vbCrLf

                Case eRaster.Raster_Manual
                    ' The label depends on whether this is an arrangement or a ceiling raster. The
                    ' value ends with "; " and no line break, because the offset row below
                    ' finishes that line.
                    If RasterData.IsArrangementRaster Then
                        tmpDimensions += translatingService.Translate("Arrangement raster") + ":" + vbCrLf
                    Else
                        tmpDimensions += translatingService.Translate("Ceiling raster") + ":" + vbCrLf
                    End If
                    tmpDimensionsSign += translatingService.Translate("X") + " = " + .DisplayValue(ArrangementData.Raster.SizeX.Value, clsUnits.eUnit.Length) + "; "
                    tmpDimensionsSign += translatingService.Translate("Y") + " =" + .DisplayValue(ArrangementData.Raster.SizeY.Value, clsUnits.eUnit.Length) + "; "

                Case eRaster.Raster_600
                    If RasterData.IsArrangementRaster Then
                        tmpDimensions += translatingService.Translate("Arrangement raster") + ":" + vbCrLf
                    Else
                        tmpDimensions += translatingService.Translate("Ceiling raster") + ":" + vbCrLf
                    End If
                    tmpDimensionsSign += translatingService.Translate("Raster") + " 600; "

                Case eRaster.Raster_625
                    If RasterData.IsArrangementRaster Then
                        tmpDimensions += translatingService.Translate("Arrangement raster") + ":" + vbCrLf
                    Else
                        tmpDimensions += translatingService.Translate("Ceiling raster") + ":" + vbCrLf
                    End If
                    tmpDimensionsSign += translatingService.Translate("Raster") + " 625; "
            End Select

            ' Offsets close the raster value line for every type except none and special. That is
            ' why the Manual, 600 and 625 cases leave their value lines open.
            If ArrangementData.Raster.Type <> eRaster.Raster_NO And ArrangementData.Raster.Type <> eRaster.Raster_Special Then
                tmpDimensionsSign += translatingService.Translate("Offset X") + " =" + .DisplayValue(ArrangementData.Raster.OffsetX.Value, clsUnits.eUnit.Length) + "; "
                tmpDimensionsSign += translatingService.Translate("Offset Y") + " =" + .DisplayValue(ArrangementData.Raster.OffsetY.Value, clsUnits.eUnit.Length) + vbCrLf
            End If

            ' Manual arrangements also state whether they are symmetrical; automatic ones print
            ' only the mode.
            Dim value As Boolean = ArrangementData.AutomaticalArrangement

            tmpDimensions += translatingService.Translate("Arrangement") + ":" + vbCrLf

            If value Then
                tmpDimensionsSign += translatingService.Translate("Automatic")
            Else
                tmpDimensionsSign += translatingService.Translate("Manual")

                If ArrangementData.SymmetricalArrangement Then
                    tmpDimensionsSign += ", " + translatingService.Translate("symmetrical")
                Else
                    tmpDimensionsSign += ", " + translatingService.Translate("asymmetrical")
                End If
            End If

            tmpDimensionsSign += vbCrLf

            tmpDimensions += translatingService.Translate("Diffusers amount") + ":" + vbCrLf
            Dim tmpNrOfDiffusers = ""
            ' The translated format receives the total, then the elements in width, then the
            ' elements in length. With 3 in length and 4 in width this gives "12 (4x3)", the
            ' opposite order to QuantityDisplay.
            tmpNrOfDiffusers = String.Format(translatingService.Translate("{0} ({1}x{2})"), ArrangementData.ElementsInLength.Value * ArrangementData.ElementsInWidth.Value, ArrangementData.ElementsInWidth.Value, ArrangementData.ElementsInLength.Value)

            tmpDimensionsSign += tmpNrOfDiffusers + vbCrLf

            ' The displacement label is followed by an empty line because its values take two
            ' lines. The first holds A, Active Length or B, X1 and X2; the second holds Y1 and Y2.
            tmpDimensions += translatingService.Translate("Displacements") + " [" + .Unit(clsUnits.eUnit.Length) + "]:" + vbCrLf & vbCrLf
            tmpDimensionsSign += translatingService.Translate("A")
            tmpDimensionsSign += " = " + .DisplayValue(ArrangementData.A.Value, clsUnits.eUnit.Length)

            ' Single-slot outlets report their active length in place of distance B.
            If ArrangementData.SlotType = eSlotType.Slot_Single Then
                tmpDimensionsSign += "; " + translatingService.Translate("Active Length") + " = " + .DisplayValue(ArrangementData.ActiveL.Value, clsUnits.eUnit.Length)
            Else
                tmpDimensionsSign += "; " + translatingService.Translate("B") + " = " + .DisplayValue(ArrangementData.B.Value, clsUnits.eUnit.Length)
            End If

            tmpDimensionsSign += "; " + translatingService.Translate("X1")
            tmpDimensionsSign += " = " + .DisplayValue(ArrangementData.X1.Value, clsUnits.eUnit.Length) + "; "
            tmpDimensionsSign += translatingService.Translate("X2")
            tmpDimensionsSign += " = " + .DisplayValue(ArrangementData.X2, clsUnits.eUnit.Length) + "; " + vbCrLf

            tmpDimensionsSign += translatingService.Translate("Y1")
            tmpDimensionsSign += " = " + .DisplayValue(ArrangementData.Y1.Value, clsUnits.eUnit.Length) + "; "
            tmpDimensionsSign += translatingService.Translate("Y2")
            tmpDimensionsSign += " = " + .DisplayValue(ArrangementData.Y2, clsUnits.eUnit.Length) + vbCrLf

            ' From here on the value text runs longer than the label text: one Comfort label
            ' stands against seven value lines, ending with the supply air temperature.
            tmpDimensions += translatingService.Translate("Comfort") + ":" + vbCrLf
            If ComfortCriteriaData.EN15251 Then
                tmpDimensionsSign += translatingService.Translate("Comfort criteria based on ") + translatingService.Translate(ComfortCriteriaData.EN15251_Category)
            Else
                tmpDimensionsSign += translatingService.Translate("No evaluation to EN15251")
            End If

            ' TypeOfSpace holds slash-separated parts, and each part is translated on its own. For
            ' example, "A/B" becomes "tA/" and "tB/", which are concatenated and trimmed of outer
            ' slashes to "tA/tB".
            Dim spaces() As String = ComfortCriteriaData.TypeOfSpace.Split("/"c)

            For i As Integer = 0 To spaces.Length - 1
                spaces(i) = translatingService.Translate(spaces(i)) + "/"
            Next

            tmpDimensionsSign += vbCrLf + translatingService.Translate("Type of space") + ": " + String.Concat(spaces).Trim("/"c) + vbCrLf

            tmpDimensionsSign += translatingService.Translate("Maximal sound pressure level") + ": " + .valueWithUnitsToString(ComfortCriteriaData.SoundPressureLevelTargetValue.Value, clsUnits.eUnit.SoundPressureLevels, " ") + vbCrLf

            ' Room attenuation is formatted by hand rather than with valueWithUnitsToString: the
            ' raw value is multiplied by the unit factor, formatted with the unit's format string
            ' and followed by the unit.
            tmpDimensionsSign += translatingService.Translate("Room attenuation") + ": " + (ComfortCriteriaData.RoomAbsorption.Value * .Factor(clsUnits.eUnit.Attenuation)).ToString(.Format(clsUnits.eUnit.Attenuation, -1)) + " " + .Unit(clsUnits.eUnit.Attenuation) + vbCrLf

            tmpDimensionsSign += translatingService.Translate("Maximal air velocity") + ": " + .valueWithUnitsToString(ComfortCriteriaData.AirVelocityTargetValue.Value, clsUnits.eUnit.AirVelocity, " ") + vbCrLf
            tmpDimensionsSign += translatingService.Translate("Room air temperature", True) + ": " + .valueWithUnitsToString(ComfortCriteriaData.RoomAirTemperature.Value, clsUnits.eUnit.Temperature, " ") + vbCrLf
            tmpDimensionsSign += translatingService.Translate("Supply air temperature", True) + ": " + .valueWithUnitsToString(ComfortCriteriaData.SupplyAirTemperature.Value, clsUnits.eUnit.Temperature, " ")

            ' Labels and values go to the report as two separate variables, next to the flag and
            ' the picture added above.
            ll.Variables.Add("Wizard.Text", tmpDimensions)
            ll.Variables.Add("Wizard.Values", tmpDimensionsSign)

        End With

    End Sub

    ''' <summary>
    ''' Zusammenfassung von Ergebnisliste und Wizard-Daten.
    ''' </summary>
    ''' <param name="nCounter">Ergebnis-Nummer.</param>
    ''' <param name="sRow">Anzuzeigende Werte je Ergebnis.</param>
    Public Sub OnCalculationSucceded(nCounter As Integer, sRow() As String)

        ' Lets code outside the class raise CalculationSucceded; a Nothing row is dropped inside
        ' the event's RaiseEvent block.
        RaiseEvent CalculationSucceded(nCounter, sRow)

    End Sub

    ''' <summary>
    ''' Legt die Daten als Quelle für das Produkt-Datenobjekt fest.
    ''' </summary>
    <Obsolete("REFACTOR", True)>
    Public Overrides Function SetProductData(currentDataObject As IProductDataBase) As IProductDataBase

        ' Marked obsolete as an error, so calls compiled against this type are rejected. A call
        ' that reaches it through the base type throws InvalidOperationException.
        Throw New InvalidOperationException()

    End Function

    ''' <summary>
    ''' Legt die zu serialisierenden Daten als Ziel für das Produkt-Datenobjekt fest.
    ''' </summary>
    Public Function GetBaseData() As RoomWizardDataBase

        ' Arrangement and comfort criteria are assigned as they stand, while product selection is
        ' rebuilt field by field as a ProductSelectionData.
        Dim currentDataObject As RoomWizardDataBase = New RoomWizardDataBase
        currentDataObject.ArrangementData = ArrangementData
        currentDataObject.ComfortCriteriaData = ComfortCriteriaData
        currentDataObject.ProductSelectionData = New ProductSelectionData
        With currentDataObject.ProductSelectionData
            .Height = ProductSelectionData.Height
            .Width = ProductSelectionData.Width
            .Length = ProductSelectionData.Length
            ' AirVolumeFlow and the two total thermal capacities are computed getters, so the
            ' target receives values derived from the current dimensions at the moment of the
            ' call.
            .AirVolumeFlow = ProductSelectionData.AirVolumeFlow
            .AirChangeRate = ProductSelectionData.AirChangeRate
            .AirDischargeType = ProductSelectionData.AirDischargeType
            .CoolAirTemperature = ProductSelectionData.CoolAirTemperature
            .CoolRoomTemperature = ProductSelectionData.CoolRoomTemperature
            .CoolSpecificThermalCapacity = ProductSelectionData.CoolSpecificThermalCapacity
            .CoolTotalThermalCapacity = ProductSelectionData.CoolTotalThermalCapacity
            .CoolWaterFlowTemperature = ProductSelectionData.CoolWaterFlowTemperature
            .CoolWaterVolumeflow = ProductSelectionData.CoolWaterVolumeflow
            .HeatAirTemperature = ProductSelectionData.HeatAirTemperature
            .HeatRoomTemperature = ProductSelectionData.HeatRoomTemperature
            .HeatSpecificThermalCapacity = ProductSelectionData.HeatSpecificThermalCapacity
            .HeatTotalThermalCapacity = ProductSelectionData.HeatTotalThermalCapacity
            .HeatWaterFlowTemperature = ProductSelectionData.HeatWaterFlowTemperature
            .HeatWaterVolumeflow = ProductSelectionData.HeatWaterVolumeflow
            .Humidity = ProductSelectionData.Humidity
            .InstallationHeight = ProductSelectionData.InstallationHeight
            .IsAirChangeRateSelected = ProductSelectionData.IsAirChangeRateSelected
            .IsFlushMounted = ProductSelectionData.IsFlushMounted
            .Operation = ProductSelectionData.Operation
        End With
        Return currentDataObject

    End Function

    ''' <summary>
    ''' Product filter and options of the wizard: allowed and deselected products, the number of
    ''' selections to show, the wanted orientation, and whether quiet products are hidden.
    ''' </summary>
    <Serializable, DataContract()> Public Class WizradDataObject

        ''' <summary> Grenzwert in dB.</summary>
        Private Const LWA_BOUNDERY As Double = 30.0

        ''' <summary>
        ''' A new array is built on every read, so the last entry is translated with the current
        ''' language each time.
        ''' </summary>
        Private Shared ReadOnly Property _Numbers As String()
            Get
                Return {"1", "2", "5", "10", ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("unlimited")}
            End Get
        End Property

        <DataMember> Private _AllowedProducts As List(Of String)
        <DataMember> Private _NumberOfSelections As String
        <DataMember> Private _HideProductsWithLowDecibel As Boolean
        ''' <summary>
        ''' Products are tracked by exclusion: a name counts as deselected only while it is in this
        ''' list, so names never seen count as selected.
        ''' </summary>
        <DataMember> Private _NotSelectedProducts As List(Of String)
        <DataMember> Private _Orientation As eOrientation

        Public Sub New()
            Call InitData()
        End Sub


        ''' <summary>
        ''' Lists are created only when missing, while orientation and the hide flag are always
        ''' reset to Default and False.
        ''' </summary>
        Private Sub InitData()

            If _AllowedProducts Is Nothing Then _AllowedProducts = New List(Of String)

            If _NotSelectedProducts Is Nothing Then _NotSelectedProducts = New List(Of String)

            _Orientation = eOrientation.Default
            _HideProductsWithLowDecibel = False

        End Sub

        ''' <summary>
        ''' Deserialisieren.
        ''' </summary>
        ''' <param name="context">Context.</param>
        <OnDeserializing()> Private Sub OnDeserializing(context As StreamingContext)
            ' Deserialization skips the constructor, so defaults are set here before stored
            ' members are applied; members missing from the stream keep these defaults.
            Call InitData()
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
            Set
                _NumberOfSelections = Value
            End Set
        End Property

        Public Property Orientation() As eOrientation
            Get
                Return _Orientation
            End Get
            Set
                _Orientation = Value
            End Set
        End Property

        Public Property HideProductsWithLowDecibel() As Boolean
            Get
                Return _HideProductsWithLowDecibel
            End Get
            Set
                _HideProductsWithLowDecibel = Value
            End Set
        End Property

        Public Shared ReadOnly Property Numbers() As String()
            Get
                Return _Numbers
            End Get
        End Property

        ''' <summary>
        ''' Liefert einen Boolean-Wert zurück, ob das angegebene Produkt ausgewählt ist.
        ''' </summary>
        ''' <param name="name">Produktname. (Bspw.: "RND60-650")</param>
        ''' <returns>True, wenn Produkt ausgewählt ist, ansonsten false.</returns>
        Default Public Property ProductIsSelected(name As String) As Boolean
            Get
                ' After wiz("X") = False, the list holds X once and wiz("X") returns False.
                ' Repeated False adds no duplicates, so a single True restores the selection.
                Return Not _NotSelectedProducts.Contains(name)
            End Get
            Set
                If Not Value Then
                    If Not _NotSelectedProducts.Contains(name) Then
                        _NotSelectedProducts.Add(name)
                    End If
                Else
                    _NotSelectedProducts.Remove(name)
                End If
            End Set
        End Property

        Public Shared ReadOnly Property Products() As String()
            Get
                ' Never returns Nothing: without calculation products an empty array comes back,
                ' so AddRange in InitData simply adds nothing.
                Return If(AirWaterSystemsRoomWizardCalculations.Products Is Nothing, New String() {}, AirWaterSystemsRoomWizardCalculations.Products)
            End Get
        End Property

        ''' <summary>
        ''' Every orientation is accepted while the wanted orientation is Default; otherwise the
        ''' text is converted with CInt and must equal it. Text that CInt cannot convert throws, and
        ''' the catch treats it as wanted, so bad input never filters a product out.
        ''' </summary>
        Public Function OrientationIsWanted(orientation As String) As Boolean

            Dim isWanted As Boolean = True
            Try

                If _Orientation = eOrientation.Default Then
                    isWanted = True
                    Return isWanted
                End If

                ' CInt rounds numeric text, so "2" gives 2. There is no check that the number is a
                ' defined eOrientation member; it is compared like any other value.
                Dim wizOrientation As eOrientation = CType(CInt(orientation), eOrientation)

                If _Orientation = wizOrientation Then
                    isWanted = True
                Else
                    isWanted = False
                End If
            Catch ex As Exception
                ' Paramtere falsch übergeben
                isWanted = True
            End Try
            Return isWanted

        End Function


        ''' <summary>
        ''' Ermittelt, ob ein Produkt mit angegebenem Dezibelwert boundary das Hide vetreiten darf.
        ''' </summary>
        ''' <param name="lwa">Dezibelwert des Produkts.</param>
        ''' <returns>True, wenn der Wert größer ist als das boundary, ansonsten false.</returns>
        Public Function LwaIsWanted(lwa As String) As Boolean

            ' A product passes unless hiding is on and its level lies below LWA_BOUNDERY. ">40"
            ' passes unchecked, "<12" is read as 12 and hidden, "35" passes, "29.5" is hidden, and
            ' exactly 30 passes because the test is >=. A Nothing text with hiding on throws
            ' inside the Try and is shown.
            Dim isWanted As Boolean = True
            Try

                If Not _HideProductsWithLowDecibel Then
                    ' Das Ausblenden ist deaktiviert
                    isWanted = True

                ElseIf lwa.StartsWith(">") Then
                    ' Laut-Wert ist sicher über der Grenze
                    isWanted = True

                Else
                    ' The "<" prefix marks an upper bound, and the bound itself is compared, so
                    ' "<35" is not hidden.
                    If lwa.StartsWith("<") Then
                        ' Laut-Wert wird aberr nich als GENAUE Zahl geleifert, z.B. -> "<12"
                        lwa = lwa.TrimStart("<"c)
                    End If

                    ' Double.Parse uses the invariant culture, so the value is read with a dot
                    ' as decimal separator, whatever the system culture. Text that does not
                    ' parse throws, and the product is shown.
                    If Double.Parse(lwa, System.Globalization.CultureInfo.InvariantCulture) >= LWA_BOUNDERY Then
                        isWanted = True
                    Else
                        isWanted = False
                    End If
                End If

            Catch ex As Exception
                ' Paramtere falsch übergeben
                isWanted = True
            End Try
            Return isWanted

        End Function

    End Class

    ''' <summary>
    ''' Helper class to Support the Databinding to the userinterface.<br/>
    ''' This Object has to implements all public properties that are used in the onscreen-panel and inplace editor in order to support the databindings
    ''' </summary>
    ''' <remarks>The name of the public properties should meet the name of the dataobjects of the productdatalibrary. If this isn't possible its possible to use the AttributeName-Attribute of the onscreen-panel to specify the name of the dataobject.</remarks>
    <Serializable, DataContract()> Public Class ProductSelectionDataObject

        ''' <summary>
        ''' Most inputs are MinMaxValue, so each carries its allowed range with its value. Air
        ''' volume flow and the total thermal capacities have no field and are derived from these on
        ''' every read.
        ''' </summary>
        <DataMember> Private _AirChangeRate As MinMaxValue
        <DataMember> Private _AirDischargeType As Integer
        <DataMember> Private _CoolAirTemperature As MinMaxValue
        <DataMember> Private _CoolRoomTemperature As MinMaxValue
        <DataMember> Private _CoolSpecificThermalCapacity As MinMaxValue
        <DataMember> Private _CoolWaterFlowTemperature As MinMaxValue
        <DataMember> Private _CoolWaterVolumeflow As Double
        <DataMember> Private _HeatWaterVolumeflow As Double
        <DataMember> Private _HeatAirTemperature As MinMaxValue
        <DataMember> Private _HeatRoomTemperature As MinMaxValue
        <DataMember> Private _HeatSpecificThermalCapacity As MinMaxValue
        <DataMember> Private _HeatWaterFlowTemperature As MinMaxValue
        <DataMember> Private _Height As MinMaxValue
        <DataMember> Private _Humidity As MinMaxValue
        <DataMember> Private _InstallationHeight As MinMaxValue
        <DataMember> Private _IsFlushMounted As Boolean
        <DataMember> Private _IsAirChangeRateSelected As Boolean
        <DataMember> Private _Length As MinMaxValue
        <DataMember> Private _Operation As eOperation
        <DataMember> Private _Width As MinMaxValue

        Public Property AirChangeRate() As MinMaxValue
            Get
                Return _AirChangeRate
            End Get
            Set
                _AirChangeRate = Value
            End Set
        End Property

        Public Property AirDischargeType() As Integer
            Get
                Return _AirDischargeType
            End Get
            Set
                _AirDischargeType = Value
            End Set
        End Property

        ''' <summary>
        ''' Volume flow is the air change rate times H×L×W/3.6, applied alike to value, minimum and
        ''' maximum. A 3 × 10 × 6 room gives 180/3.6 = 50, so an air change rate of 2 yields 100.
        ''' </summary>
        Public Property AirVolumeFlow() As MinMaxValue
            Get
                Dim roomVolume As Double = _Height.Value * _Length.Value * _Width.Value / 3.6

                Return New MinMaxValue() With {.Value = _AirChangeRate.Value * roomVolume,
                                               .MinValue = _AirChangeRate.MinValue * roomVolume,
                                               .MaxValue = _AirChangeRate.MaxValue * roomVolume}
            End Get
            Set
                ' The setter writes back only the air change rate value and leaves its range
                ' untouched: 100 × 3.6 / 180 = 2. Because these are Doubles, a zero dimension
                ' yields infinity or NaN instead of throwing.
                _AirChangeRate.Value = Value.Value * 3.6 / (_Height.Value * _Length.Value * _Width.Value)
            End Set

        End Property

        Public Property CoolAirTemperature() As MinMaxValue
            Get
                Return _CoolAirTemperature
            End Get
            Set
                _CoolAirTemperature = Value
            End Set
        End Property

        Public Property CoolRoomTemperature() As MinMaxValue
            Get
                Return _CoolRoomTemperature
            End Get
            Set
                _CoolRoomTemperature = Value
            End Set
        End Property

        Public Property CoolSpecificThermalCapacity() As MinMaxValue
            Get
                Return _CoolSpecificThermalCapacity
            End Get
            Set
                _CoolSpecificThermalCapacity = Value
            End Set
        End Property

        ''' <summary>
        ''' Total capacity is the specific capacity times the floor area L × W, for value and range
        ''' alike; 60 per unit area in a 10 × 6 room gives 3600.
        ''' </summary>
        Public Property CoolTotalThermalCapacity() As MinMaxValue
            Get
                Dim roomArea As Double = _Length.Value * _Width.Value

                Return New MinMaxValue() With {.Value = _CoolSpecificThermalCapacity.Value * roomArea,
                                               .MinValue = _CoolSpecificThermalCapacity.MinValue * roomArea,
                                               .MaxValue = _CoolSpecificThermalCapacity.MaxValue * roomArea}
            End Get
            Set
                ' Inverse of the getter that updates only the specific value: 3600 / 60 = 60.
                ' Height plays no part here.
                _CoolSpecificThermalCapacity.Value = Value.Value / (_Length.Value * _Width.Value)
            End Set
        End Property

        Public Property CoolWaterFlowTemperature() As MinMaxValue
            Get
                Return _CoolWaterFlowTemperature
            End Get
            Set
                _CoolWaterFlowTemperature = Value
            End Set
        End Property

        Public Property CoolWaterVolumeflow() As Double
            Get
                Return _CoolWaterVolumeflow
            End Get
            Set
                _CoolWaterVolumeflow = Value
            End Set
        End Property

        Public Property HeatWaterVolumeflow() As Double
            Get
                Return _HeatWaterVolumeflow
            End Get
            Set
                _HeatWaterVolumeflow = Value
            End Set
        End Property


        Public Property HeatAirTemperature() As MinMaxValue
            Get
                Return _HeatAirTemperature
            End Get
            Set
                _HeatAirTemperature = Value
            End Set
        End Property

        Public Property HeatRoomTemperature() As MinMaxValue
            Get
                Return _HeatRoomTemperature
            End Get
            Set
                _HeatRoomTemperature = Value
            End Set
        End Property

        Public Property HeatSpecificThermalCapacity() As MinMaxValue
            Get
                Return _HeatSpecificThermalCapacity
            End Get
            Set
                _HeatSpecificThermalCapacity = Value
            End Set
        End Property

        ''' <summary>
        ''' Same derivation as CoolTotalThermalCapacity, using the heating specific capacity.
        ''' </summary>
        Public Property HeatTotalThermalCapacity() As MinMaxValue
            Get
                Dim roomArea As Double = _Length.Value * _Width.Value
                Return New MinMaxValue() With {.Value = _HeatSpecificThermalCapacity.Value * roomArea,
                                               .MinValue = _HeatSpecificThermalCapacity.MinValue * roomArea,
                                               .MaxValue = _HeatSpecificThermalCapacity.MaxValue * roomArea}
            End Get
            Set
                _HeatSpecificThermalCapacity.Value = Value.Value / (_Length.Value * _Width.Value)
            End Set
        End Property

        Public Property HeatWaterFlowTemperature() As MinMaxValue
            Get
                Return _HeatWaterFlowTemperature
            End Get
            Set
                _HeatWaterFlowTemperature = Value
            End Set
        End Property

        Public Property Height() As MinMaxValue
            Get
                Return _Height
            End Get
            Set
                _Height = Value
            End Set
        End Property

        Public Property Humidity() As MinMaxValue
            Get
                Return _Humidity
            End Get
            Set
                _Humidity = Value
            End Set
        End Property

        Public Property InstallationHeight() As MinMaxValue
            Get
                ' Each read caps the maximum installation height at room height minus 0.3 and
                ' stores the cap in the field, so a room 3.0 high gives a maximum of 2.7. The cap
                ' follows height changes without any setter being involved.
                _InstallationHeight.MaxValue = _Height.Value - 0.3
                Return _InstallationHeight
            End Get
            Set
                _InstallationHeight = Value
            End Set
        End Property

        Public Property IsAirChangeRateSelected() As Boolean
            Get
                Return _IsAirChangeRateSelected
            End Get
            Set
                _IsAirChangeRateSelected = Value
            End Set
        End Property

        Public Property IsFlushMounted() As Boolean
            Get
                Return _IsFlushMounted
            End Get
            Set
                _IsFlushMounted = Value
            End Set
        End Property

        Public Property Length() As MinMaxValue
            Get
                Return _Length
            End Get
            Set
                _Length = Value
                ' Setting the length also caps the width maximum at the new length value, so a
                ' length of 8 allows a width of at most 8. The width must already be assigned for
                ' this cap to apply to it.
                _Width.MaxValue = Value.Value
            End Set
        End Property

        Public Property Operation() As eOperation
            Get
                Return _Operation
            End Get
            Set
                _Operation = Value
            End Set
        End Property

        Public Property Width() As MinMaxValue
            Get
                Return _Width
            End Get
            Set
                _Width = Value
            End Set
        End Property

    End Class

End Class
