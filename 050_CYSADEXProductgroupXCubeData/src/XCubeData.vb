' Holds the stored state of one ventilation unit position, with its supply and extract air sides,
' and turns that state into grid values, report tables, specification text and accessory sub
' items. The constructor creates any missing data parts through InitData and stores the unwrapped
' order code. The grid properties and most FillDataTable methods read the project result
' selection. GetProductDataText, the sub-item pictures and the NRVU and acoustic texts read the
' current selection. Accessory groups are built lazily by GetAccessoryData and watched through a
' PropertyChanged handler that forwards selection changes as XCubeAccessoryChanged. They cross
' serialization as a map from group index to order code, and CreateOrUpdateProductSubItems copies
' the current selection into the project selection before it rebuilds the sub items.
Imports System.IO
Imports System.Runtime.Serialization
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Enumeration
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Helper
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Translation
Imports CYSADEX.Core.Model.UnitConverter
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Reporting
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.XCube.Data.Accessories
Imports CYSADEX.Productgroup.XCube.Data.Calculator
Imports Tools.Interchange
Imports eUnit = Tools.Interchange.clsUnits.eUnit

''' <summary>
''' Only fields marked DataMember take part in the data contract, so AccessoryData, the event and
''' _isDisposed are not stored. After deserialization AccessoryData is therefore Nothing, and the
''' first GetAccessoryData call, made from OnDeserialized, builds the groups again from the order
''' code.
''' </summary>
<DataContract>
Public Class XCubeData
    Inherits AbstractProductData

#Region "Private Members"

    ''' <summary>
    ''' The stored order code without any wrapper. OrderCodePresentation reads it directly, and
    ''' CreateOptionsTable walks its parts and options. Code hands out a wrapper around it, and the
    ''' constructor is the only place in this class that sets it.
    ''' </summary>
    <DataMember> Private _orderCode As IOrderCode


    ''' <summary>
    ''' These ten parts hold the calculation inputs and results. InitData creates each one that is
    ''' still Nothing, and AssignXCubeData sets each from another instance. The read-only properties
    ''' below are the only public access to them.
    ''' </summary>
    <DataMember> Private _xcubeInputData As XCubeInputData
    <DataMember> Private _xcubeAcousticResultData As XCubeAcousticResultData
    <DataMember> Private _xcubeAirData As XCubeAirData
    <DataMember> Private _xcubeOptionsData As XCubeOptionsData
    ''' <summary>
    ''' Holds both CurrentResultSelection and ProjectResultSelection. The grid properties,
    ''' FillDataTableXCube1 to 4 and CreateOptionsTableValues read the project selection.
    ''' GetProductDataText, AddLogos2ReportDataPictures and FillDataTableFirstAddition prefer the
    ''' current one.
    ''' </summary>
    <DataMember> Private _xcubeResultData As XCubeResultData
    ''' <summary>
    ''' Heater and chiller share the coil input type. CreateHeaterCoolerTable picks one of the two
    ''' by its isHeater flag and reads MediaTemperatureIn, FrostProtection and MediaGlycolpart from
    ''' it. CreateHeaterCoolerReportTables switches on the heater's HeaterTypeSelection.
    ''' </summary>
    <DataMember> Private _xcubeHeaterData As XCubeCoilData
    <DataMember> Private _xcubeChillerData As XCubeCoilData
    ''' <summary>
    ''' FillDataTableXCube6 and FillDataTableXCube7 read their intake and outlet temperatures from
    ''' this input part, not from a result selection.
    ''' </summary>
    <DataMember> Private _xcubePreHeaterData As XCubePreHeaterData
    <DataMember> Private _xcubeHumidifierData As XCubeHumidifierData
    ''' <summary>
    ''' Has the same type as _xcubeAirData. InitData creates it, AssignXCubeData copies it and
    ''' XcubeWRGData exposes it.
    ''' </summary>
    <DataMember> Private _xcubeWRGData As XCubeAirData

    ''' <summary>
    ''' AccessoryData is not a DataMember, so accessory selections are not serialized with it.
    ''' They are kept in this map instead, as group Index to selected order code, filled in
    ''' OnSerializing and replayed in OnDeserialized.
    ''' </summary>
    <DataMember> Private _AccessoriesPersistet As Dictionary(Of Integer, ICode)
    ''' <summary>
    ''' Serialized with the position. InitData writes False, and GetProductDataText writes True or
    ''' False depending on whether a current result selection exists.
    ''' </summary>
    <DataMember> Private _disableSpecificationText As Boolean
    ''' <summary>
    ''' Serialized dictionary behind the ReportDataControl override. AssignXCubeData hands it from
    ''' the source instance to the target as it stands.
    ''' </summary>
    <DataMember> Private _reportDataControl As Dictionary(Of String, Object)


    ''' <summary>
    ''' The handler method has no Handles clause, so declaring the field WithEvents attaches nothing
    ''' here. The subscription comes only from AddAccessoriesEventHandler. Assigning a new object to
    ''' the field does not carry the handler over, which is why Dispose detaches it before clearing
    ''' the field.
    ''' </summary>
    Private WithEvents AccessoryData As IAccessoryData

    ''' <summary>
    ''' Raised by OnAccessoriesChanged after the base class has been told about a selection change.
    ''' The argument wraps the AccessoryGroupBase whose SelectedIndex changed.
    ''' </summary>
    Public Event XCubeAccessoryChanged(ByVal e As XCubeAccessoryChangedArgs)

    ''' <summary>
    ''' Lets Dispose(Boolean) do its work once. Later calls find the flag set and return at once.
    ''' </summary>
    Private _isDisposed As Boolean = False

#End Region

#Region "Properties"


    ''' <summary>
    ''' The GridBrowsable attribute on each property below carries the grid title, display name,
    ''' display unit and precision. String columns also set Type to String and use
    ''' NumericDataAttribute(False).
    ''' </summary>
    <GridBrowsable("Supply air volumeflow", DisplayName:="ZUL Volumenstrom", DisplayUnit:=CYSADEXGlobalization.eUnit.VolumeFlow, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property SupplyAirVolumeflow() As Double
        Get
            ' Input values are converted from SI to the user's unit system on every read.
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return ser.ConvertFromSItoUI(_xcubeInputData.SupplyAirVolumeflow, eUnit.VolumeFlow)
        End Get
    End Property

    <GridBrowsable("Supply air pressureloss", DisplayName:="ZUL Druckverlust ext.", DisplayUnit:=CYSADEXGlobalization.eUnit.PressureDrop, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property SupplyAirPressureLoss() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return ser.ConvertFromSItoUI(_xcubeInputData.SupplyAirPressure, eUnit.PressureDrop)
        End Get
    End Property

    <GridBrowsable("Extract air volumeflow", DisplayName:="ABL Volumenstrom", DisplayUnit:=CYSADEXGlobalization.eUnit.VolumeFlow, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property ExtractAirVolumeflow() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return ser.ConvertFromSItoUI(_xcubeInputData.ExtractAirVolumeflow, eUnit.VolumeFlow)
        End Get
    End Property

    <GridBrowsable("Extract air pressureloss", DisplayName:="ABL Druckverlust ext.", DisplayUnit:=CYSADEXGlobalization.eUnit.PressureDrop, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property ExtractAirPressureLoss() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return ser.ConvertFromSItoUI(_xcubeInputData.ExtractAirPressure, eUnit.PressureDrop)
        End Get
    End Property

    <GridBrowsable("Supply air fan", DisplayName:="ZUL Ventilator", DisplayUnit:=CYSADEXGlobalization.eUnit.None, Precision:=0, Type:=GetType(String))>
    <NumericDataAttribute(False)>
    Public ReadOnly Property [SupplyAirFan]() As String
        Get
            ' Returns Nothing until a project selection exists. The numeric properties return
            ' 0 in that case.
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), Nothing, _xcubeResultData.ProjectResultSelection.ReportData.SupplyData.FanType)
        End Get
    End Property

    <GridBrowsable("Supply air fan voltage", DisplayName:="ZUL Nennspannung", DisplayUnit:=CYSADEXGlobalization.eUnit.None, Precision:=0, Type:=GetType(String))>
    <NumericDataAttribute(False)>
    Public ReadOnly Property SupplyAirFanVoltage() As String
        Get
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), Nothing, _xcubeResultData.ProjectResultSelection.ReportData.SupplyData.EngineVoltage)
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 rather than NaN when no project selection exists, so the grid shows zero. If
    ''' evaluates only the chosen branch, so ReportData is never touched when the selection is
    ''' missing. The conversion service is still resolved on every read.
    ''' </summary>
    <GridBrowsable("Supply air fan power", DisplayName:="ZUL max. Aufnahmeleistung", DisplayUnit:=CYSADEXGlobalization.eUnit.Power, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property SupplyAirFanPower() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), 0, ser.ConvertFromSItoUI(_xcubeResultData.ProjectResultSelection.ReportData.SupplyData.EnginePower, eUnit.Power))
        End Get
    End Property

    ''' <summary>
    ''' Copies state from origdata onto the xCubeData argument, not onto Me. The caller chooses the
    ''' target. Id, Price and Quantity are reached through a cast to EmptyProductData. Quantity is
    ''' copied last, so if any earlier assignment throws, the target keeps its old Quantity and
    ''' every part after the failing line.
    ''' </summary>
    Friend Sub AssignXCubeData(ByVal item As IItem, ByVal xmlDocument As XDocument, ByVal xCubeData As XCubeData, ByVal origdata As XCubeData)
        ' Assigns each part from origdata in turn. An exception ends the copying at the
        ' failing line, keeps what was already assigned and is not reported.
        Try
            ' AccessoryData is assigned without attaching the PropertyChanged handler. The
            ' next GetAccessoryData call attaches it.
            xCubeData.AccessoryData = origdata.AccessoryData
            xCubeData.Description = origdata.Description
            xCubeData.DisableSpecificationText = origdata.DisableSpecificationText
            CType(xCubeData, EmptyProductData).Id = CType(origdata, EmptyProductData).Id
            xCubeData.IsConvertedFrom = origdata.IsConvertedFrom
            xCubeData.NeedsCalculation = origdata.NeedsCalculation
            CType(xCubeData, EmptyProductData).Price = CType(origdata, EmptyProductData).Price
            xCubeData.ReportDataControl = origdata.ReportDataControl
            xCubeData.ReportDataTables = origdata.ReportDataTables
            xCubeData.SpezialModificationFlag = origdata.SpezialModificationFlag
            xCubeData.Title = origdata.Title
            ' Sets the base field directly. ReportText uses PlugInName as the key for the
            ' specification text service, so after the copy the target resolves the same text
            ' service as origdata.
            xCubeData._plugInName = CType(origdata, EmptyProductData).PlugInName
            xCubeData._xcubeAcousticResultData = origdata.XCubeAcousticResultData
            xCubeData._xcubeAirData = origdata.XCubeAirData
            xCubeData._xcubeChillerData = origdata.XCubeChillerData
            xCubeData._xcubeHeaterData = origdata.XCubeHeaterData
            xCubeData._xcubeHumidifierData = origdata.XCubeHumidifierData
            xCubeData._xcubeInputData = origdata.XCubeInputData
            xCubeData._xcubeOptionsData = origdata.XCubeOptionsData
            xCubeData._xcubePreHeaterData = origdata.XCubePreHeaterData
            ' The result part carries both selections. After this line the target's grid
            ' properties, report tables and text show origdata's calculation results.
            xCubeData._xcubeResultData = origdata.XCubeResultData
            xCubeData._xcubeWRGData = origdata.XcubeWRGData
            CType(xCubeData, EmptyProductData).Quantity = CType(origdata, EmptyProductData).Quantity
        Catch ex As Exception
        End Try
    End Sub

    <GridBrowsable("Supply air fan current", DisplayName:="ZUL Aufnahmestrom", DisplayUnit:=CYSADEXGlobalization.eUnit.Current, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property SupplyAirFanCurrent() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), 0, ser.ConvertFromSItoUI(_xcubeResultData.ProjectResultSelection.ReportData.SupplyData.EngineAmpere, eUnit.Current))
        End Get
    End Property

    <GridBrowsable("Extract air fan", DisplayName:="ABL Ventilator", DisplayUnit:=CYSADEXGlobalization.eUnit.None, Precision:=0, Type:=GetType(String))>
    <NumericDataAttribute(False)>
    Public ReadOnly Property [ExtractAirFan]() As String
        Get
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), Nothing, _xcubeResultData.ProjectResultSelection.ReportData.ExtractData.FanType)
        End Get
    End Property

    <GridBrowsable("Extract air fan voltage", DisplayName:="ABL Nennspannung", DisplayUnit:=CYSADEXGlobalization.eUnit.None, Precision:=0, Type:=GetType(String))>
    <NumericDataAttribute(False)>
    Public ReadOnly Property ExtractAirFanVoltage() As String
        Get
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), Nothing, _xcubeResultData.ProjectResultSelection.ReportData.ExtractData.EngineVoltage)
        End Get
    End Property

    <GridBrowsable("Extract air fan power", DisplayName:="ABL max. Aufnahmeleistung", DisplayUnit:=CYSADEXGlobalization.eUnit.Power, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property ExtractAirFanPower() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), 0, ser.ConvertFromSItoUI(_xcubeResultData.ProjectResultSelection.ReportData.ExtractData.EnginePower, eUnit.Power))
        End Get
    End Property

    <GridBrowsable("Extract air fan current", DisplayName:="ABL Aufnahmestrom", DisplayUnit:=CYSADEXGlobalization.eUnit.Current, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property ExtractAirFanCurrent() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), 0, ser.ConvertFromSItoUI(_xcubeResultData.ProjectResultSelection.ReportData.ExtractData.EngineAmpere, eUnit.Current))
        End Get
    End Property

    <GridBrowsable("Supply air filter class", DisplayName:="ZUL Filterklasse", DisplayUnit:=CYSADEXGlobalization.eUnit.None, Precision:=0, Type:=GetType(String))>
    <NumericDataAttribute(False)>
    Public ReadOnly Property [SupplyAirFilterClass]() As String
        Get
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), Nothing, _xcubeResultData.ProjectResultSelection.ReportData.SupplyData.FilterClass)
        End Get
    End Property

    <GridBrowsable("Extract air filter class", DisplayName:="ABL Filterklasse", DisplayUnit:=CYSADEXGlobalization.eUnit.None, Precision:=0, Type:=GetType(String))>
    <NumericDataAttribute(False)>
    Public ReadOnly Property [ExtractAirFilterClass]() As String
        Get
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), Nothing, _xcubeResultData.ProjectResultSelection.ReportData.ExtractData.FilterClass)
        End Get
    End Property

    <GridBrowsable("Supply air speed", DisplayName:="ZUL Luftgeschwindigkeit", DisplayUnit:=CYSADEXGlobalization.eUnit.AirVelocity, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property SupplyAirSpeed() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Dim speed As Double = Double.NaN
            ' Falls back to CurrentResultSelection. If both selections are Nothing, this
            ' throws NullReferenceException.
            If IsNothing(_xcubeResultData.ProjectResultSelection) Then
                speed = _xcubeResultData.CurrentResultSelection.ReportData.SupplyData.SpeedOfAir
            Else
                speed = _xcubeResultData.ProjectResultSelection.ReportData.SupplyData.SpeedOfAir
            End If
            ' Converted with eUnit.Speed. FillDataTableFirst and FillDataTableFirstAddition use
            ' this converted value for their velocity cells and for the internal leakage formula,
            ' not the SI value.
            Return ser.ConvertFromSItoUI(speed, eUnit.Speed)
        End Get
    End Property

    <GridBrowsable("Extract air speed", DisplayName:="ABL Luftgeschwindigkeit", DisplayUnit:=CYSADEXGlobalization.eUnit.AirVelocity, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property ExtractAirSpeed() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Dim speed As Double = Double.NaN
            If IsNothing(_xcubeResultData.ProjectResultSelection) Then
                speed = _xcubeResultData.CurrentResultSelection.ReportData.ExtractData.SpeedOfAir
            Else
                speed = _xcubeResultData.ProjectResultSelection.ReportData.ExtractData.SpeedOfAir
            End If
            Return ser.ConvertFromSItoUI(speed, eUnit.Speed)
        End Get
    End Property

    <GridBrowsable("Case radiation", DisplayName:="Gehäuseabstrahlung", DisplayUnit:=CYSADEXGlobalization.eUnit.SoundPowerLevel, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property [CaseRadiation]() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            ' The housing radiation total. FillDataTableFirstAddition shows the same value,
            ' unconverted, as the sound power level, and FillAcousticsOctaveTable puts it in the
            ' total column of the CAS row.
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), 0, ser.ConvertFromSItoUI(_xcubeResultData.ProjectResultSelection.AbstrahlungGehaeuse.AcousticsTotal, eUnit.SoundPowerLevel))
        End Get
    End Property

    <GridBrowsable("Weight", DisplayName:="Gewicht", DisplayUnit:=CYSADEXGlobalization.eUnit.Weight, Precision:=0)>
    <NumericDataAttribute(True)>
    Public ReadOnly Property [Weight]() As Double
        Get
            Dim ser As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            ' Converted with eUnit.Mass through the unit service. CreateOptionsTableValues writes
            ' the same Gewicht unconverted next to a fixed "(kg)" label.
            Return If(IsNothing(_xcubeResultData.ProjectResultSelection), 0, ser.ConvertFromSItoUI(_xcubeResultData.ProjectResultSelection.Gewicht, eUnit.Mass))
        End Get
    End Property

    Public Overrides ReadOnly Property HasAdditionalSite As Boolean
        Get
            ' This product always reports an additional site.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ReportText As String
        Get
            ' The specification text service is resolved by the plug-in name as its key.
            Return ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(PlugInName).GetReportText(Me)
        End Get
    End Property


    Public Overrides Property ReportDataControl() As Dictionary(Of String, Object)
        Get
            Return _reportDataControl
        End Get
        Set(ByVal value As Dictionary(Of String, Object))
            _reportDataControl = value
        End Set
    End Property

    ''' <summary>
    ''' None of these part properties has a setter, so a part can be replaced only through InitData,
    ''' AssignXCubeData or deserialization.
    ''' </summary>
    Public ReadOnly Property XCubeInputData() As XCubeInputData
        Get
            Return _xcubeInputData
        End Get
    End Property

    Public ReadOnly Property XCubeAcousticResultData() As XCubeAcousticResultData
        Get
            Return _xcubeAcousticResultData
        End Get
    End Property

    Public ReadOnly Property XCubeAirData() As XCubeAirData
        Get
            Return _xcubeAirData
        End Get
    End Property

    Public ReadOnly Property XCubeOptionsData() As XCubeOptionsData
        Get
            Return _xcubeOptionsData
        End Get
    End Property

    Public ReadOnly Property XCubeResultData() As XCubeResultData
        Get
            Return _xcubeResultData
        End Get
    End Property

    Public ReadOnly Property XCubeHeaterData() As XCubeCoilData
        Get
            Return _xcubeHeaterData
        End Get
    End Property

    Public ReadOnly Property XCubeChillerData() As XCubeCoilData
        Get
            Return _xcubeChillerData
        End Get
    End Property

    Public ReadOnly Property XCubePreHeaterData() As XCubePreHeaterData
        Get
            Return _xcubePreHeaterData
        End Get
    End Property

    Public ReadOnly Property XCubeHumidifierData() As XCubeHumidifierData
        Get
            Return _xcubeHumidifierData
        End Get
    End Property

    Public ReadOnly Property XcubeWRGData() As XCubeAirData
        Get
            Return _xcubeWRGData
        End Get
    End Property

    ''' <summary>
    ''' Besides callers of this setter, GetProductDataText writes it as a side effect and InitData
    ''' resets it to False.
    ''' </summary>
    Public Overrides Property DisableSpecificationText() As Boolean
        Get
            Return _disableSpecificationText
        End Get
        Set(ByVal value As Boolean)
            _disableSpecificationText = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Passes the plug-in name "XCube" and no order code. The constructor below then fetches the
    ''' default order code for that name from OCService.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing, "XCube")
    End Sub

    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        ' The base constructor receives orderCode as passed, even Nothing. The default order
        ' code is fetched only after InitData.
        MyBase.New(orderCode, plugInName)

        InitData()

        ' The CType to ICode throws InvalidCastException if the service returns an object of
        ' another type. The Nothing check and the fetch happen only after InitData has already
        ' run.
        If orderCode Is Nothing Then orderCode = CType(OCService.GetInstance().GetOrdercode(plugInName, True, True, False), ICode)
        ' Only the original order code is stored. Code wraps it in a new OrderCodeWrapper on
        ' every read.
        _orderCode = orderCode.GetOriginalOrderCode(Of IOrderCode)()

    End Sub

    Public Sub AddAccessoriesEventHandler()
        ' Removing first keeps at most one subscription, since GetAccessoryData calls this on
        ' every call.
        RemoveAccessoriesEventHandler()
        If Not IsNothing(AccessoryData) Then AddHandler AccessoryData.PropertyChanged, AddressOf AccessoryData_PropertyChanged
    End Sub

    ''' <summary>
    ''' RemoveHandler for a handler that is not attached has no effect. This method can therefore
    ''' run before the first AddAccessoriesEventHandler or twice in a row.
    ''' </summary>
    Private Sub RemoveAccessoriesEventHandler()
        If Not IsNothing(AccessoryData) Then RemoveHandler AccessoryData.PropertyChanged, AddressOf AccessoryData_PropertyChanged
    End Sub

    ''' <summary>
    ''' Each read builds a new wrapper, so two reads never give the same reference. Compare order
    ''' codes by their content, not with Is.
    ''' </summary>
    Public Overrides ReadOnly Property [Code]() As ICode
        Get
            Return New OrderCodeWrapper(_orderCode)
        End Get
    End Property

    ''' <summary>
    ''' Read from the stored order code directly, without the wrapper that Code creates.
    ''' </summary>
    Public Overrides ReadOnly Property OrderCodePresentation() As String
        Get
            Return _orderCode.CurrentPresentation
        End Get
    End Property

    Protected Overrides Sub InitData()

        ' Only missing parts are created, so a second call keeps existing data.
        If _xcubeInputData Is Nothing Then _xcubeInputData = New XCubeInputData()
        If _xcubeAcousticResultData Is Nothing Then _xcubeAcousticResultData = New XCubeAcousticResultData()
        If _xcubeAirData Is Nothing Then _xcubeAirData = New XCubeAirData()
        If _xcubeOptionsData Is Nothing Then _xcubeOptionsData = New XCubeOptionsData()
        If _xcubeResultData Is Nothing Then _xcubeResultData = New XCubeResultData()
        If _xcubeHeaterData Is Nothing Then _xcubeHeaterData = New XCubeCoilData()
        If _xcubePreHeaterData Is Nothing Then _xcubePreHeaterData = New XCubePreHeaterData()
        If _xcubeChillerData Is Nothing Then _xcubeChillerData = New XCubeCoilData()
        If _xcubeHumidifierData Is Nothing Then _xcubeHumidifierData = New XCubeHumidifierData()
        If _xcubeWRGData Is Nothing Then _xcubeWRGData = New XCubeAirData()

        ' InitData always clears IsDirty and marks the data as needing calculation.
        MyBase.IsDirty = False
        MyBase.NeedsCalculation = True

        ' Goes through the property, which only writes _disableSpecificationText. Calling InitData
        ' again therefore turns the specification text back on.
        DisableSpecificationText = False

    End Sub

    <OnSerializing>
    Private Sub OnSerializing(stream As StreamingContext)
        ' Rebuilt on every serialization from the live groups. GetAccessoryData may create the
        ' accessories first, and it returns Nothing when OrderCode is Nothing, which makes
        ' this loop throw. Dictionary.Add throws if two groups share an Index. Every group
        ' needs a SelectedAccessory here.
        _AccessoriesPersistet = New Dictionary(Of Integer, ICode)()

        For Each s As IAccessoryGroup In GetAccessoryData.Groups
            _AccessoriesPersistet.Add(s.Index, s.SelectedAccessory.Ordercode)
            ' Called for each selected order code right after it enters the map, before the
            ' serializer writes the map.
            SerializationUtils.PreSerialize(s.SelectedAccessory.Ordercode)
        Next

    End Sub

    ''' <summary>
    ''' Runs after the fields have been filled. AccessoryData is Nothing at this point, so the first
    ''' GetAccessoryData call inside the loop builds the groups and applies the "XCC-Service-1"
    ''' preselection. A stored selection for that group then overrides the preselection.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(stream As StreamingContext)
        ' The lambda below reads index. SingleOrDefault evaluates it at once, so each loop pass
        ' matches the key of its own entry.
        Dim group As IAccessoryGroup = Nothing
        Dim index As Integer = -1

        ' Restores selections by group Index. Groups with no matching Index are skipped.
        ' SingleOrDefault throws if two groups share an Index. The map must not be Nothing, or
        ' For Each throws.
        For Each ser1 As KeyValuePair(Of Integer, ICode) In _AccessoriesPersistet
            index = ser1.Key
            ' Reset before every restore. Restoring group 37 to a non-zero index turns
            ' ShowInfDialog on again through AccessoryData_PropertyChanged, because
            ' GetAccessoryData attaches that handler.
            AccessoryFactory.Instance.ShowInfDialog = False
            ' On the first pass GetAccessoryData creates the groups. On every later pass it runs
            ' UpdateAccesssories and attaches the change handler again, and the handler attached
            ' there receives the selection changes made below.
            group = GetAccessoryData.Groups.SingleOrDefault(Function(g) g.Index = index)
            If Not group Is Nothing Then
                ' A missing or blank stored order code falls back to the first entry of the
                ' group.
                If ser1.Value Is Nothing OrElse String.IsNullOrWhiteSpace(ser1.Value.OrderCodeAsString) Then
                    group.SelectedIndex = 0
                Else
                    ' Selects by the stored order code string. The group, not this method, decides
                    ' what happens when the string matches none of its entries.
                    group.SelectOrdercode(ser1.Value.OrderCodeAsString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the AccessoryData field directly instead of calling GetAccessoryData. When the groups
    ''' have not been built yet it does nothing, and it never creates or refreshes accessories.
    ''' </summary>
    Public Sub UpdateLanguage()
        ' Group names are retranslated from InternalName. GetCurrentVolatileProductSubItems
        ' keys sub items by these names.
        If Not AccessoryData Is Nothing AndAlso Not AccessoryData.Groups Is Nothing Then
            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            For Each accessoryGroup In AccessoryData.Groups
                accessoryGroup.Name = translatingService.Translate(accessoryGroup.InternalName)
            Next
        End If
    End Sub

    Public Overrides Function GetAccessoryData() As CYSADEX.Core.UI.IAccessoryData
        ' Used only for the translated group name in the first-time preselection below.
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim result As IAccessoryData = Nothing

        ' Returns Nothing when OrderCode is Nothing. Callers such as
        ' UpdateCommitioningCostText and OnSerializing use the result without checking for
        ' Nothing.
        If Not OrderCode Is Nothing Then

            ' The first call builds the accessories. The handler is attached only after the
            ' "XCC-Service-1" preselection, so that preselection raises no
            ' XCubeAccessoryChanged and no base OnAccessoriesChanged.
            If AccessoryData Is Nothing Then

                RemoveAccessoriesEventHandler()
                ' The factory builds the groups from the current order code. The result stays in
                ' the field, and later calls pass the same object to UpdateAccesssories.
                AccessoryData = AccessoryFactory.Instance.GetAccessories(OrderCode)
                ' The group is found by its translated name "Commissioning costs", so the
                ' lookup uses the language active at creation time.
                AccessoryData.SelectOrdercode(translatingService.Translate("Commissioning costs"), "XCC-Service-1")
                AddAccessoriesEventHandler()

            Else

                ' In this branch the handler is attached before UpdateAccesssories. Selection
                ' changes made by the update therefore go through
                ' AccessoryData_PropertyChanged.
                AddAccessoriesEventHandler()
                ' The existing AccessoryData object is passed in and kept, so the selections held
                ' by its groups are refreshed in place and the reference stays the same.
                AccessoryFactory.Instance.UpdateAccesssories(OrderCode, AccessoryData)

            End If

            result = AccessoryData
        End If

        Return result
    End Function

    Private Sub AccessoryData_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)

        ' Only AccessoryGroupBase senders are handled; other senders are ignored.
        Dim agb = TryCast(sender, AccessoryGroupBase)
        If Not agb Is Nothing Then

            If e.PropertyName = "SelectedIndex" Then
                ' Group 37 turns on ShowInfDialog for any non-zero selection. This runs even
                ' for the group ids excluded below.
                If agb.Id = 37 AndAlso agb.SelectedIndex > 0 Then
                    ' The flag lives on AccessoryFactory.Instance, not on this object.
                    ' OnDeserialized clears it before each restore, and only this line sets it to
                    ' True.
                    AccessoryFactory.Instance.ShowInfDialog = True
                End If
            End If

            ' Selection changes in groups 40, 63, 41, 38, 64, 47, 39 and 60 raise neither the
            ' base notification nor XCubeAccessoryChanged. Changes of any other property are
            ' ignored.
            If e.PropertyName = "SelectedIndex" AndAlso agb.Id <> 40 AndAlso agb.Id <> 63 AndAlso agb.Id <> 41 AndAlso agb.Id <> 38 AndAlso agb.Id <> 64 AndAlso agb.Id <> 47 AndAlso agb.Id <> 39 AndAlso agb.Id <> 60 Then
                ' SenderID holds the group id only for the duration of the base notification,
                ' then returns to 0.
                AccessoryFactory.SenderID = agb.Id
                ' MyBase selects the base method that takes PropertyChangedEventArgs. The call two
                ' lines down passes XCubeAccessoryChangedArgs and so binds to this class's own
                ' OnAccessoriesChanged, which raises XCubeAccessoryChanged.
                MyBase.OnAccessoriesChanged(e)
                AccessoryFactory.SenderID = 0
                Dim xe As New XCubeAccessoryChangedArgs(agb)
                OnAccessoriesChanged(xe)
                ' Runs last, so listeners of both notifications see the group-37 change before
                ' the heater, cooler and roof reset happens.
                ResolveHeaterCoolerRoofDependencies(agb)
            End If

        End If
    End Sub

    Private Sub ResolveHeaterCoolerRoofDependencies(ByVal accessoryGroup As AccessoryGroupBase)
        ' Selecting the first entry of group 37 resets the heater, cooler and roof selections.
        If accessoryGroup.Id = 37 AndAlso accessoryGroup.SelectedIndex = 0 Then
            AccessoryFactory.Instance.ResetHeaterCoolerRoof(AccessoryData)
        End If
    End Sub

    ''' <summary>
    ''' Public, so other code can raise XCubeAccessoryChanged with its own arguments. RaiseEvent
    ''' with no subscribers does nothing.
    ''' </summary>
    Public Sub OnAccessoriesChanged(ByVal e As XCubeAccessoryChangedArgs)
        RaiseEvent XCubeAccessoryChanged(e)
    End Sub

    Public Overrides Function GetProductDataText(ByVal html As Boolean) As String

        Dim currentResultSelection As XCubeResult = XCubeResultData.CurrentResultSelection
        ' Without a current selection the specification text is disabled and no text is
        ' produced. Otherwise it is re-enabled. Either way, this call changes
        ' DisableSpecificationText as a side effect.
        If currentResultSelection Is Nothing Then
            DisableSpecificationText = True
            Return String.Empty
        Else
            DisableSpecificationText = False
        End If

        ' The text parts are built only after the Nothing check above. GetNRVuData runs
        ' FillDataTableFirstAddition, which reads CurrentResultSelection directly, and
        ' GetAcousticData asks FillAcousticsOctaveTable for the current selection, so both depend
        ' on that check.
        Dim xCubeDataProductText As New XCubeDataProductText()

        ' The NRVU block is appended to the report text after two line breaks.
        Return xCubeDataProductText.GetProductDataText(New XCubeDataProductTextIn() With
                {
                    .Html = html,
                    .ProjectResultSelection = currentResultSelection,
                    .XCubeAirData = XCubeAirData,
                    .XCubeInputData = XCubeInputData,
                    .XCubeOptionsData = XCubeOptionsData,
                    .AcousticData = GetAcousticData(),
                    .WrgType = XCubeResultData.CurrentResultSelection.WrgType,
                    .NrvuText = ReportText + vbNewLine + vbNewLine + GetNRVuData()
                })

    End Function

    Public Overrides Sub CreateOrUpdateProductSubItems(ByVal itm As AbstractItem)

        If (Not XCubeResultData Is Nothing) Then 'nur bei XCube
            ' Commits the current selection as the project selection before anything else. The
            ' FillDataTable methods and the grid properties read ProjectResultSelection.
            XCubeResultData.ProjectResultSelection = XCubeResultData.CurrentResultSelection
            'Validierungsstatus setzen
            ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New DataChangedMessage(Me))
        End If

        ' From here on the method works through the project service by Id. The sub items
        ' themselves are built by GetCurrentVolatileProductSubItems.
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

        ' All sub items are deleted and then rebuilt from the current accessories. If the
        ' dictionary is Nothing, the item is left with no sub items.
        projectService.DeleteAllSubItems(Id)

        Dim subItemDictionary As Dictionary(Of String, IProductData) = GetCurrentVolatileProductSubItems()

        ' The project selection was just set to the current one. If the current selection is
        ' Nothing, both are Nothing, the dictionary is Nothing and this loop is skipped.
        ' AddLogos2ReportDataPictures therefore only runs when CurrentResultSelection is set.
        If Not subItemDictionary Is Nothing Then
            For Each subItem As KeyValuePair(Of String, IProductData) In subItemDictionary
                ' The pictures are attached before CreateSubItem so that they are part of the
                ' created sub item.
                AddLogos2ReportDataPictures(subItem)
                ' Each sub item gets the parent's Quantity.
                projectService.CreateSubItem(Id, subItem.Key, Quantity, subItem.Value, 1)
            Next
        End If

        projectService = Nothing
    End Sub

    ''' <summary>
    ''' Called once per sub item, so both repository queries run again for every sub item. Each sub
    ''' item receives its own picture objects built from the same media files.
    ''' </summary>
    Private Sub AddLogos2ReportDataPictures(subitem As KeyValuePair(Of String, Core.Model.Positions.IProductData))

        ' Example: an Eurovent label "A" is looked up as photo key "Label_Eurovent__A" of
        ' series "XCUBE".
        Dim value As String = String.Format("Label_Eurovent__{0}", XCubeResultData.CurrentResultSelection.EuroventLabel)

        Dim and1 As AndCondition = New AndCondition(New IWhereCondition() {New EqualCondition(MediumLegacy.Column.PhotoKey, value), New EqualCondition(MediumLegacy.Column.Serie, "XCUBE")})
        Dim result As IEnumerable(Of MediumLegacy) = ServiceLocator.Current.GetInstance(Of IMediumRepository)().Where(and1)

        ' For the Eurovent label, the first match is used when there are several.
        If Not result Is Nothing AndAlso result.Count > 0 Then
            ' The file name of the small media entry is combined with MediaSmallDirectory.
            ' FileInfo can be created for a path whether or not the file exists.
            Dim imgFile As New FileInfo(Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService)().MediaSmallDirectory.FullName, result(0).FileSmall))
            Dim corporateVolumePicture As ProductDataDetailReportPicture = New ProductDataDetailReportPicture("Eurovent", True, SkiaSharp.SKRect.Empty, imgFile)
            ' The cast requires every sub item to be XCubeAccessoryData.
            ' GetCurrentVolatileProductSubItems only produces that type.
            CType(subitem.Value, Accessories.XCubeAccessoryData).AddItem2ReportDataPictures("Eurovent", corporateVolumePicture)
        End If

        ' An energy label "X" becomes the key "EfficiencyX", with no separator, unlike the
        ' Eurovent key above.
        value = String.Format("Efficiency{0}", XCubeResultData.CurrentResultSelection.EnergyLabel)

        and1 = New AndCondition(New IWhereCondition() {New EqualCondition(MediumLegacy.Column.PhotoKey, value), New EqualCondition(MediumLegacy.Column.Serie, "XCUBE")})
        result = ServiceLocator.Current.GetInstance(Of IMediumRepository)().Where(and1)
        If Not result Is Nothing Then
            ' The efficiency picture is added only when exactly one medium matches. Zero
            ' matches or several matches add nothing.
            If result.Count = 1 Then
                Dim imgFile As New FileInfo(Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService)().MediaSmallDirectory.FullName, result(0).FileSmall))
                Dim corporateVolumePicture As ProductDataDetailReportPicture = New ProductDataDetailReportPicture("RLT", True, SkiaSharp.SKRect.Empty, imgFile)
                CType(subitem.Value, Accessories.XCubeAccessoryData).AddItem2ReportDataPictures("RLT", corporateVolumePicture)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one XCubeAccessoryData per selected accessory and writes extra report tables for the
    ''' five coil groups. CreateOrUpdateProductSubItems turns the returned entries into sub items.
    ''' </summary>
    Public Overrides Function GetCurrentVolatileProductSubItems() As Dictionary(Of String, IProductData)
        Dim productDataDictionary As Dictionary(Of String, IProductData) = New Dictionary(Of String, IProductData)()
        ' Returns Nothing, not an empty dictionary, when neither selection is set. An empty
        ' dictionary means there are no accessory groups or nothing is selected.
        If XCubeResultData.ProjectResultSelection Is Nothing AndAlso XCubeResultData.CurrentResultSelection Is Nothing Then Return Nothing
        Dim uiDataService As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)()
        ' Calling GetAccessoryData here may build the accessories on first use or refresh them
        ' through UpdateAccesssories, and it attaches the change handler again either way.
        Dim currentAccessoryData As IAccessoryData = GetAccessoryData()

        If Not currentAccessoryData Is Nothing AndAlso currentAccessoryData.Groups.Count > 0 Then

            ' All five coil groups are looked up once, before the loop. heaterGroupEl is the only
            ' one that leads to the pre heater table path.
            Dim heaterGroupEl As IAccessoryGroup = AccessoryFactory.Instance.GetAccesoryGroupForKindOfCoil(currentAccessoryData, AccessoryFactory.HeaterCoolerGroup.ElectricPreHeater)
            Dim heaterGroupEl2 As IAccessoryGroup = AccessoryFactory.Instance.GetAccesoryGroupForKindOfCoil(currentAccessoryData, AccessoryFactory.HeaterCoolerGroup.Electric)

            Dim heaterGroupPWW_Duct As IAccessoryGroup = AccessoryFactory.Instance.GetAccesoryGroupForKindOfCoil(currentAccessoryData, AccessoryFactory.HeaterCoolerGroup.PWW_Duct)
            Dim heaterGroupPWW_Modul As IAccessoryGroup = AccessoryFactory.Instance.GetAccesoryGroupForKindOfCoil(currentAccessoryData, AccessoryFactory.HeaterCoolerGroup.PWW_Modul)
            Dim heaterGroupPWW_PKW_Modul As IAccessoryGroup = AccessoryFactory.Instance.GetAccesoryGroupForKindOfCoil(currentAccessoryData, AccessoryFactory.HeaterCoolerGroup.PWW_PKW_Modul)

            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' Groups without a selected accessory or without an order code are skipped.
            For Each singleAccessoryGroup As IAccessoryGroup In currentAccessoryData.Groups.Where(Function(g) Not g.SelectedAccessory Is Nothing AndAlso Not g.SelectedAccessory.Ordercode Is Nothing)

                ' Accessories of series "XCC-MSR" never become sub items.
                If singleAccessoryGroup.SelectedAccessory.Ordercode.Serie <> "XCC-MSR" Then
                    ' The headline uses a fresh translation of InternalName. The dictionary key
                    ' below uses Name, which UpdateLanguage sets from the same translation.
                    Dim groupNametranslated As String = translatingService.Translate(singleAccessoryGroup.InternalName)
                    ' The report tables and headline below are written into the object this call
                    ' returns, and that object becomes the dictionary value.
                    Dim xCubeAccessory = uiDataService.GetDataByOrderCode(Of XCubeAccessoryData)(singleAccessoryGroup.SelectedAccessory.Ordercode, singleAccessoryGroup.SelectedAccessory.Ordercode.PlugInName)

                    ' The coil groups are matched by reference. A coil kind with no group
                    ' (Nothing) never matches, so its accessory goes through the plain
                    ' headline branch.
                    If singleAccessoryGroup Is heaterGroupEl Then
                        ' The last argument becomes AdditionalReportMediaTop: 73 for the
                        ' electric heaters and 68 for the water coils. The flag selects the
                        ' pre heater table.
                        InitAccessoryReportData(xCubeAccessory, heaterGroupEl.SelectedAccessory.Ordercode, groupNametranslated, 73, True)
                    ElseIf singleAccessoryGroup Is heaterGroupEl2 Then
                        ' Gets the same media top as the pre heater. Which tables are filled is
                        ' then decided by XCubeHeaterData.HeaterTypeSelection inside
                        ' CreateHeaterCoolerReportTables.
                        InitAccessoryReportData(xCubeAccessory, heaterGroupEl2.SelectedAccessory.Ordercode, groupNametranslated, 73, False)
                    ElseIf singleAccessoryGroup Is heaterGroupPWW_Duct Then
                        ' All three water coil groups take the same route. A PWW_Duct group
                        ' therefore gets both heater and cooler rows when HeaterTypeSelection is
                        ' PWW_PKW_Modul.
                        InitAccessoryReportData(xCubeAccessory, heaterGroupPWW_Duct.SelectedAccessory.Ordercode, groupNametranslated, 68, False)
                    ElseIf singleAccessoryGroup Is heaterGroupPWW_Modul Then
                        InitAccessoryReportData(xCubeAccessory, heaterGroupPWW_Modul.SelectedAccessory.Ordercode, groupNametranslated, 68, False)
                    ElseIf singleAccessoryGroup Is heaterGroupPWW_PKW_Modul Then
                        InitAccessoryReportData(xCubeAccessory, heaterGroupPWW_PKW_Modul.SelectedAccessory.Ordercode, groupNametranslated, 68, False)
                    Else
                        xCubeAccessory.OrderDetailsHeadline = groupNametranslated
                    End If
                    ' Keyed by the group's display name. Two groups with the same translated
                    ' name make Add throw ArgumentException.
                    productDataDictionary.Add(singleAccessoryGroup.Name, xCubeAccessory)

                End If
            Next
        End If

        Return productDataDictionary

    End Function

    Public Sub UpdateCommitioningCostText()
        ' The handler is detached so that toggling 0 then 1 raises no change notifications.
        ' After this call every "XCC-Comm-Costs" group has entry 1 selected, whatever it held
        ' before. Each such group must be an AccessoryGroupBase, or the CType throws.
        Dim accessoryGroups = GetAccessoryData().Groups
        RemoveAccessoriesEventHandler()
        Dim productDataDictionary As Dictionary(Of String, IProductData) = New Dictionary(Of String, IProductData)()
        ' The series is read from OriginalOrderCode cast to IOrderCode. The Where filter runs
        ' lazily, group by group, while the loop changes SelectedIndex.
        For Each singleAccessoryGroup As IAccessoryGroup In accessoryGroups.Where(Function(g) Not g.SelectedAccessory Is Nothing AndAlso Not g.SelectedAccessory.Ordercode Is Nothing AndAlso CType(g.SelectedAccessory.Ordercode.OriginalOrderCode, IOrderCode).Serie = "XCC-Comm-Costs")
            CType(singleAccessoryGroup, AccessoryGroupBase).SelectedIndex = 0
            ' Switching to index 0 and back to 1 makes the group reapply entry 1, which
            ' refreshes its text.
            CType(singleAccessoryGroup, AccessoryGroupBase).SelectedIndex = 1 'update text
        Next
        ' Attaches the handler even if none was attached before the call, because the remove above
        ' does nothing in that case.
        AddAccessoriesEventHandler()
    End Sub

    ''' <summary>
    ''' Fills the accessory's report tables first, then sets the headline and media placement. The
    ''' three properties are set the same way for every coil kind; only the tables differ.
    ''' </summary>
    Private Sub InitAccessoryReportData(ByRef accessoryItemData As XCubeAccessoryData, ByVal ordercode As ICode, ByVal headline As String, ByVal top As Integer, ByVal isPreHeater As Boolean)
        If isPreHeater Then
            CreatePreHeaterReportTables(ordercode, accessoryItemData)
        Else
            CreateHeaterCoolerReportTables(ordercode, accessoryItemData)
        End If
        accessoryItemData.OrderDetailsHeadline = headline
        accessoryItemData.ShowAdditionalReportMedia = True
        accessoryItemData.AdditionalReportMediaTop = top
    End Sub

    ''' <summary>
    ''' Writes the pre heater header row into "DataTableXCube3", then lets CreateElectricHeaterTable
    ''' append the detail rows from the pre heater result.
    ''' </summary>
    Private Sub CreatePreHeaterReportTables(ByVal ordercode As ICode, ByRef accessoryItemData As XCubeAccessoryData)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The accessory's ReportDataTables must already contain "DataTableXCube3".
        Dim result As DataTable = accessoryItemData.ReportDataTables("DataTableXCube3") 'Table wird über AddDataTableRow3Values gefüllt
        AddDataTableRow3Values(result, translatingService.Translate("Pre heater"), translatingService.Translate("Supply air"), " ", " ", ":")
        CreateElectricHeaterTable(result, True)
    End Sub

    Private Sub CreateHeaterCoolerReportTables(ByVal ordercode As ICode, ByRef accessoryItemData As XCubeAccessoryData)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' The table is chosen by XCubeHeaterData.HeaterTypeSelection, not by the accessory
        ' group. Coil kinds not listed here add nothing.
        Select Case XCubeHeaterData.HeaterTypeSelection
            Case KindOfCoil.electric 'electric
                Dim result As DataTable = accessoryItemData.ReportDataTables("DataTableXCube3") 'Table wird über AddDataTableRow3Values gefüllt
                AddDataTableRow3Values(result, translatingService.Translate("Electric heater"), translatingService.Translate("Supply air"), " ", " ", ":")
                CreateElectricHeaterTable(result, False)
            ' Duct and module water heaters share one branch. It writes a "Heater" header into
            ' "DataTableFirst", followed by the water coil rows.
            Case KindOfCoil.PWW_Duct, KindOfCoil.PWW_Modul
                Dim result As DataTable = accessoryItemData.ReportDataTables("DataTableFirst")
                AddDataTableRow3Values(result, translatingService.Translate("Heater"), translatingService.Translate("Supply air"), " ", " ", ":")
                CreateHeaterCoolerTable(result, True)
            Case KindOfCoil.PWW_PKW_Modul
                Dim result As DataTable = accessoryItemData.ReportDataTables("DataTableFirst")
                AddDataTableRow3Values(result, translatingService.Translate("Heater"), translatingService.Translate("Supply air"), " ", " ", ":")
                CreateHeaterCoolerTable(result, True)
                ' PWW_PKW_Modul writes the heater into "DataTableFirst" and the cooler into
                ' "DataTableXCube2".
                result = accessoryItemData.ReportDataTables("DataTableXCube2")
                AddDataTableRow3Values(result, translatingService.Translate("Cooler"), translatingService.Translate("Supply air"), " ", " ", ":")
                CreateHeaterCoolerTable(result, False)
        End Select
    End Sub

    ''' <summary>
    ''' Appends the water coil rows for either the heater or the cooler to a table whose header row
    ''' the caller has just written.
    ''' </summary>
    Private Sub CreateHeaterCoolerTable(ByVal heaterCoolerTable As DataTable, ByVal isHeater As Boolean)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        Dim value As String = String.Empty

        ' Set by the isHeater branch below. Heater and cooler keep separate result and input
        ' objects and never mix them.
        Dim coilOutHeaterCooler As CoilOut = Nothing
        Dim xCubeCoilData As XCubeCoilData = Nothing
        If isHeater Then
            xCubeCoilData = XCubeHeaterData
            ' CurrentResultSelection is preferred, with ProjectResultSelection as the
            ' fallback. If both are Nothing, this throws NullReferenceException.
            coilOutHeaterCooler = If(XCubeResultData.CurrentResultSelection Is Nothing, XCubeResultData.ProjectResultSelection.ReportData.HeaterData, XCubeResultData.CurrentResultSelection.ReportData.HeaterData)

            If coilOutHeaterCooler Is Nothing Then
                ' Deletes the first row of the table. That row is the header the caller just
                ' added only when the table was empty before; otherwise an earlier row is
                ' removed. The replacement header and the "No selection is possible" rows
                ' follow.
                heaterCoolerTable.Rows(0).Delete()
                AddDataTableRow3Values(heaterCoolerTable, translatingService.Translate("Heater"), String.Empty, String.Empty, String.Empty, ":")
                AddDataTableRow3Values(heaterCoolerTable, translatingService.Translate("No selection is possible"), String.Empty, String.Empty, String.Empty, ":")
                Exit Sub

            End If
        Else
            xCubeCoilData = XCubeChillerData
            coilOutHeaterCooler = If(XCubeResultData.CurrentResultSelection Is Nothing, XCubeResultData.ProjectResultSelection.ReportData.CoolerData, XCubeResultData.CurrentResultSelection.ReportData.CoolerData)

            If coilOutHeaterCooler Is Nothing Then
                heaterCoolerTable.Rows(0).Delete()
                AddDataTableRow3Values(heaterCoolerTable, translatingService.Translate("Cooler"), String.Empty, String.Empty, String.Empty, ":")
                ' The cooler variant adds one blank row that the heater variant does not.
                AddDataTableRow3Values(heaterCoolerTable, String.Empty, String.Empty, String.Empty, String.Empty, ":")
                AddDataTableRow3Values(heaterCoolerTable, translatingService.Translate("No selection is possible"), String.Empty, String.Empty, String.Empty, ":")
                Exit Sub

            End If
        End If

        ' From here on every value comes from the chosen CoilOut, except the media inlet
        ' temperature, frost protection and glycol part. Those come from the heater or chiller
        ' input part.
        With coilOutHeaterCooler
            ' The AirVelocity member is formatted with the VolumeFlow unit and no decimals, and it
            ' fills the "Volume flow" row.
            value = metrisch.DisplayValue(.AirVelocity, eUnit.VolumeFlow, 0)
            Dim airInletTemp As Double = .AirInletTemp
            Dim airInletHumidity As Double = .AirInletHumidity
            Dim AirOutTemperature As Double = .AirOutTemperature
            Dim AirOutHumidity As Double = .AirOutHumidity
            Dim pressureDrop = .AirPressureDrop
            Dim mediaTemperatureIn = xCubeCoilData.MediaTemperatureIn
            Dim mediaTemperatureOut = .LiquidOutTemperature
            Dim mediaVolumeflow = .LiquidVolumeFlow
            Dim mediaVelocity = .LiquidVelocity
            Dim mediaPressureDrop = .LiquidPressureDrop
            Dim Capacity = .Capacity
            Dim NumberOfRows = .NumberOfRows
            Dim FinPitch = .FinPitch
            Dim frostProtection = xCubeCoilData.FrostProtection
            Dim mediorglycolpart = xCubeCoilData.MediaGlycolpart
            Dim pressureDropDry As Double = .AirPressureDropDry


            ' Titles can be passed as untranslated keys because AddDataTableRow3Values
            ' translates the title itself.
            AddDataTableRow3Values(heaterCoolerTable, "Volume flow", value, metrisch.Unit(eUnit.VolumeFlow), "", ":")
            ' Variant, connection type and connection are fixed texts, the same for every coil and
            ' every selection.
            AddDataTableRow3Values(heaterCoolerTable, "Variant", "Cu/Al", String.Empty, "", ":")
            If Not isHeater Then
                ' Only the cooler gets the frame row.
                AddDataTableRow3Values(heaterCoolerTable, "Frame", translatingService.Translate("stainless steel"), "", "", ":")
            End If
            ' FinPitch is divided by 1000 before display with one decimal. Example: 2500
            ' becomes 2.5 in SI terms, then goes through the eUnit.Assembly conversion.
            AddDataTableRow3Values(heaterCoolerTable, "Fin spacing", metrisch.DisplayValue(FinPitch / 1000, eUnit.Assembly, 1), metrisch.Unit(eUnit.Assembly), "", ":")

            ' The heater shows one pressure drop. The cooler shows a dry value from
            ' AirPressureDropDry and then a wet value from the AirPressureDrop the heater row
            ' uses.
            If isHeater Then
                AddDataTableRow3Values(heaterCoolerTable, "Pressure drop", metrisch.DisplayValue(pressureDrop, eUnit.PressureDrop), metrisch.Unit(eUnit.PressureDrop), "", ":")
            Else
                Dim title = String.Format("{0} {1}", translatingService.Translate("Pressure drop"), translatingService.Translate("(dry)"))
                AddDataTableRow3Values(heaterCoolerTable, title, metrisch.DisplayValue(pressureDropDry, eUnit.PressureDrop), metrisch.Unit(eUnit.PressureDrop), "", ":")
                title = String.Format("{0} ({1})", translatingService.Translate("Pressure drop"), translatingService.Translate("wet"))
                AddDataTableRow3Values(heaterCoolerTable, title, metrisch.DisplayValue(pressureDrop, eUnit.PressureDrop), metrisch.Unit(eUnit.PressureDrop), "", ":")
            End If

            ' Capacity with two decimals in the thermal capacity unit, under the title key "Total
            ' thermal capacityXCUBE".
            AddDataTableRow3Values(heaterCoolerTable, "Total thermal capacityXCUBE", metrisch.DisplayValue(Capacity, eUnit.ThermalCapacity, 2), metrisch.Unit(eUnit.ThermalCapacity), "", ":")
            AddDataTableRow3Values(heaterCoolerTable, String.Format("{0}/{1}", translatingService.Translate("Intake"), translatingService.Translate("Rel. humidity")), String.Concat(metrisch.DisplayValue(airInletTemp, eUnit.Temperature), " / ", metrisch.DisplayValue(airInletHumidity, eUnit.RelHumidity, 0)), String.Concat(metrisch.Unit(eUnit.Temperature), "/", metrisch.Unit(eUnit.RelHumidity)), "", ":")
            AddDataTableRow3Values(heaterCoolerTable, String.Format("{0}/{1}", translatingService.Translate("Outlet"), translatingService.Translate("Rel. humidity")), String.Concat(metrisch.DisplayValue(AirOutTemperature, eUnit.Temperature), " / ", metrisch.DisplayValue(AirOutHumidity, eUnit.RelHumidity, 0)), String.Concat(metrisch.Unit(eUnit.Temperature), "/", metrisch.Unit(eUnit.RelHumidity)), "", ":")
            ' getMedium gives "Water" for an exact 0 and "water/glycol" otherwise, and that text
            ' is translated before it goes into the cell.
            AddDataTableRow3Values(heaterCoolerTable, "Medium_capEN", translatingService.Translate(getMedium(frostProtection)), String.Empty, "", ":")
            ' Glycol part and frost protection temperature share one cell, separated by " / ". The
            ' temperature is shown with one decimal.
            AddDataTableRow3Values(heaterCoolerTable, "Frost protection", String.Format("{0} / {1}", metrisch.DisplayValue(mediorglycolpart, eUnit.VolumePercent), metrisch.DisplayValue(frostProtection, eUnit.Temperature, 1)), String.Format("{0}/{1}", metrisch.Unit(eUnit.RelHumidity), metrisch.Unit(eUnit.Temperature)), "", ":")
            AddDataTableRow3Values(heaterCoolerTable, "Intake medium (temp.)", metrisch.DisplayValue(mediaTemperatureIn, eUnit.Temperature), metrisch.Unit(eUnit.Temperature), "", ":")
            AddDataTableRow3Values(heaterCoolerTable, "Outlet medium (temp.)", metrisch.DisplayValue(mediaTemperatureOut, eUnit.Temperature), metrisch.Unit(eUnit.Temperature), "", ":")
            AddDataTableRow3Values(heaterCoolerTable, "Medium volume flow rate", metrisch.DisplayValue(mediaVolumeflow, eUnit.MediumVolumeFlowRate), metrisch.Unit(eUnit.MediumVolumeFlowRate), "", ":")
            AddDataTableRow3Values(heaterCoolerTable, String.Format("{0} ({1})", translatingService.Translate("Pressure drop"), translatingService.Translate("Medium_capEN")), metrisch.DisplayValue(mediaPressureDrop, eUnit.MediumPressureDrop), metrisch.Unit(eUnit.MediumPressureDrop), "", ":")
            AddDataTableRow3Values(heaterCoolerTable, "Number of rowsXCube", NumberOfRows.ToString(), "", "", ":")
            AddDataTableRow3Values(heaterCoolerTable, "Connection type", translatingService.Translate("A-straight"), "", "", ":")
            AddDataTableRow3Values(heaterCoolerTable, "Connection", "1''", "", "", ":")
            ' Only the heater lists the anti-frost thermostat. The row has a title and no values.
            If isHeater Then
                AddDataTableRow3Values(heaterCoolerTable, "Incl. anti-frost thermostat", "", "", "", ":")
            End If

        End With

    End Sub

    ''' <summary>
    ''' Appends the electric heater rows to a table whose header row the caller has already written.
    ''' isPreHeater chooses between the pre heater result and the heater result of the selection.
    ''' </summary>
    Private Sub CreateElectricHeaterTable(ByVal heaterCoolerTable As DataTable, ByVal isPreHeater As Boolean)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        Dim value As String = String.Empty
        Dim airInletHumidity As Double
        Dim AirOutHumidity As Double
        Dim pressureDrop As Double
        Dim electricalPower As Double
        Dim AirInletTemperature As Double
        Dim AirOutTemperature As Double
        Dim power As Double

        ' Voltage and current come from the results as text and are written into the table
        ' unchanged.
        Dim sVoltage As String = String.Empty
        Dim sCurrent As String = String.Empty
        Dim sVelocity As String = String.Empty
        Dim heaterPreHeaterData As XCubePreHeaterData = Nothing
        Dim coilOutHeaterElectric As CoilOut = Nothing
        If isPreHeater Then
            ' The nested If reduces to the same rule as CreateHeaterCoolerTable:
            ' CurrentResultSelection when it is set, otherwise ProjectResultSelection. If both
            ' are Nothing, ReportData throws.
            heaterPreHeaterData = If(XCubeResultData.ProjectResultSelection Is Nothing, XCubeResultData.CurrentResultSelection.ReportData.PreHeaterData, If(XCubeResultData.CurrentResultSelection Is Nothing, XCubeResultData.ProjectResultSelection.ReportData.PreHeaterData, XCubeResultData.CurrentResultSelection.ReportData.PreHeaterData))
            ' With no pre heater result, nothing is added below the header row the caller
            ' already wrote.
            If heaterPreHeaterData Is Nothing Then Exit Sub
        Else
            coilOutHeaterElectric = If(XCubeResultData.ProjectResultSelection Is Nothing, XCubeResultData.CurrentResultSelection.ReportData.HeaterData, If(XCubeResultData.CurrentResultSelection Is Nothing, XCubeResultData.ProjectResultSelection.ReportData.HeaterData, XCubeResultData.CurrentResultSelection.ReportData.HeaterData))
            If coilOutHeaterElectric Is Nothing Then
                Exit Sub
            End If
        End If

        ' The two sources use different member names. The pre heater part gives PressureDrop,
        ' ElectricalPower, TemperatureIn and TemperatureOut, the coil result gives
        ' AirPressureDrop, Capacity, AirInletTemp and AirOutTemperature, and both end up in the
        ' same locals.
        If isPreHeater Then
            With heaterPreHeaterData
                value = metrisch.DisplayValue(.AirVelocity, eUnit.VolumeFlow, 0)
                airInletHumidity = .AirInletHumidity
                AirOutHumidity = .AirOutHumidity
                pressureDrop = .PressureDrop
                electricalPower = .ElectricalPower
                AirInletTemperature = .TemperatureIn
                AirOutTemperature = .TemperatureOut
                power = .Power
                sVoltage = .Voltage
                sCurrent = .Current
                ' ElectricHeaterAirVelocity is in m/s and shown with 2 decimals in the speed unit.
                sVelocity = metrisch.DisplayValue(.ElectricHeaterAirVelocity, eUnit.Speed, 2)

            End With

        Else
            With coilOutHeaterElectric
                value = metrisch.DisplayValue(.AirVelocity, eUnit.VolumeFlow, 0)
                airInletHumidity = .AirInletHumidity
                AirOutHumidity = .AirOutHumidity
                pressureDrop = .AirPressureDrop
                ' For the electric heater, the "Electrical power" row shows the coil's Capacity.
                electricalPower = .Capacity
                AirInletTemperature = .AirInletTemp
                AirOutTemperature = .AirOutTemperature
                power = .Power
                sVoltage = .Voltage
                sCurrent = .Current
                Dim pressureDrop1 As Double = Math.Round(.AirPressureDrop, 0)
                sVelocity = metrisch.DisplayValue(.ElectricHeaterAirVelocity, eUnit.Speed, 2)

            End With
        End If

        ' Ten rows in a fixed order. The first uses the title key "Volume flow rateXCUbe", which
        ' differs from the "Volume flow" key of the water coil table.
        AddDataTableRow3Values(heaterCoolerTable, "Volume flow rateXCUbe", value, metrisch.Unit(eUnit.VolumeFlow), String.Empty, ":")
        AddDataTableRow3Values(heaterCoolerTable, "Airflow velocity", sVelocity, metrisch.Unit(eUnit.Speed), String.Empty, ":")
        AddDataTableRow3Values(heaterCoolerTable, "Heating element", translatingService.Translate("stainless steel"), "", String.Empty, ":")
        AddDataTableRow3Values(heaterCoolerTable, "Pressure drop", metrisch.DisplayValue(pressureDrop, eUnit.PressureDrop), metrisch.Unit(eUnit.PressureDrop), String.Empty, ":")
        ' Shown with one decimal in the thermal capacity unit. The nominal power row below uses
        ' the electrical power unit and its default precision.
        AddDataTableRow3Values(heaterCoolerTable, "Electrical power", metrisch.DisplayValue(electricalPower, eUnit.ThermalCapacity, 1), metrisch.Unit(eUnit.ThermalCapacity), String.Empty, ":")
        AddDataTableRow3Values(heaterCoolerTable, String.Format("{0}/{1}", translatingService.Translate("Intake"), translatingService.Translate("Rel. humidity")), String.Concat(metrisch.DisplayValue(AirInletTemperature, eUnit.Temperature), " / ", metrisch.DisplayValue(airInletHumidity, eUnit.RelHumidity, 0)), String.Concat(metrisch.Unit(eUnit.Temperature), " / ", metrisch.Unit(eUnit.RelHumidity)), String.Empty, ":")
        AddDataTableRow3Values(heaterCoolerTable, String.Format("{0}/{1}", translatingService.Translate("Outlet"), translatingService.Translate("Rel. humidity")), String.Concat(metrisch.DisplayValue(AirOutTemperature, eUnit.Temperature), " / ", metrisch.DisplayValue(AirOutHumidity, eUnit.RelHumidity, 0)), String.Concat(metrisch.Unit(eUnit.Temperature), " / ", metrisch.Unit(eUnit.RelHumidity)), String.Empty, ":")
        AddDataTableRow3Values(heaterCoolerTable, "Nominal power", metrisch.DisplayValue(power, eUnit.ElectricalPower), metrisch.Unit(eUnit.ElectricalPower), String.Empty, ":")
        AddDataTableRow3Values(heaterCoolerTable, "Nominal voltage", sVoltage, metrisch.Unit(eUnit.Voltage), String.Empty, ":")
        AddDataTableRow3Values(heaterCoolerTable, "Nominal current", sCurrent, metrisch.Unit(eUnit.Current), String.Empty, ":")
        ' The protection class value and its "IP" unit are fixed texts.
        AddDataTableRow3Values(heaterCoolerTable, "IP protection class", "43", "IP", String.Empty, ":")
    End Sub

    ''' <summary>
    ''' Builds a new report object around this instance on every call.
    ''' </summary>
    Public Overrides Function GetPrintObject() As Object
        Return New XCubeDetailReport(Me)
    End Function

    Public Overrides Function IsPrintable() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Two-column table: supply values in Value1, extract values in Value2 and the unit label in
    ''' Value3.
    ''' </summary>
    Public Overridable Sub FillDataTableFirst(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        ' Math.Round without a mode rounds halves to even: 2.5 becomes 2 and 3.5 becomes 4.
        Dim supplyAirVolumeflow As String = Math.Round(ConvertToUnit(_xcubeInputData.SupplyAirVolumeflow, eUnit.VolumeFlow)).ToString()
        Dim extractAirVolumeflow As String = Math.Round(ConvertToUnit(_xcubeInputData.ExtractAirVolumeflow, eUnit.VolumeFlow)).ToString()
        ' The pressures are rounded as stored; only the volume flows above go through
        ' ConvertToUnit.
        Dim supplyAirPressure As String = Math.Round(_xcubeInputData.SupplyAirPressure).ToString()
        Dim extractAirPressure As String = Math.Round(_xcubeInputData.ExtractAirPressure).ToString()
        ' Needs ProjectResultSelection to be set, otherwise this throws
        ' NullReferenceException.
        Dim vClassSupply As String = XCubeResultData.ProjectResultSelection.VKlasseSupply.ToString()
        Dim vClassExtract As String = XCubeResultData.ProjectResultSelection.VKlasseExtract.ToString()

        ' "Volume flow" goes in untranslated. AddDataTableRow3Values translates every title.
        AddDataTableRow3Values(result, "Volume flow", supplyAirVolumeflow, extractAirVolumeflow, metrisch.Unit(eUnit.VolumeFlow), ":")
        AddDataTableRow3Values(result, translatingService.Translate("Ext. total differential pressure"), supplyAirPressure, extractAirPressure, metrisch.Unit(eUnit.PressureDrop), ":")
        ' The velocities come from the converted grid properties with one decimal. Those
        ' properties fall back to CurrentResultSelection, while the velocity class row needs
        ' ProjectResultSelection.
        AddDataTableRow3Values(result, translatingService.Translate("Air velocity"), SupplyAirSpeed.ToString("N1"), ExtractAirSpeed.ToString("N1"), metrisch.Unit(eUnit.Speed), ":")
        AddDataTableRow3Values(result, String.Format("{0} {1}", translatingService.Translate("Velocity class"), "(EN 13053)"), vClassSupply, vClassExtract, "", ":")
    End Sub

    ''' <summary>
    ''' Writes the NRVU rows. Value1 holds the total, Value2 holds "supply / extract" and Value3
    ''' holds the unit, which matches the "Total" and "Supply/Extract air" header that GetNRVuData
    ''' writes first.
    ''' </summary>
    Public Overridable Sub FillDataTableFirstAddition(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        Dim wrgThermalEfficiency As String = XCubeResultData.CurrentResultSelection.ReportData.SupplyData.WrgNormedThermalEfficiencyBallanced.ToString("N1")
        ' resultOutput prefers CurrentResultSelection and falls back to ProjectResultSelection.
        ' Every value below the velocities comes from it.
        Dim resultOutput As XCubeResult = If(XCubeResultData.CurrentResultSelection Is Nothing, XCubeResultData.ProjectResultSelection, XCubeResultData.CurrentResultSelection)

        wrgThermalEfficiency = resultOutput.ReportData.SupplyData.WrgNormedThermalEfficiencyBallanced.ToString("N1")

        ' The volume flows are converted to the user's units and rounded to whole numbers. The
        ' pressures further down are rounded as stored.
        Dim supplyAirVolumeflow As String = Math.Round(ConvertToUnit(_xcubeInputData.SupplyAirVolumeflow, eUnit.VolumeFlow)).ToString()
        Dim extractAirVolumeflow As String = Math.Round(ConvertToUnit(_xcubeInputData.ExtractAirVolumeflow, eUnit.VolumeFlow)).ToString()

        ' Rounded to 2 places before summing, and the sum is rounded again. Example: 1.234 and
        ' 0.456 give 1.23 + 0.46 = 1.69.
        Dim totalCurrent As Double = CYSADEX.Core.Extensions.DoubleExtensions.round(resultOutput.FanPowerSupply, 2)
        Dim totalCurrent1 As Double = CYSADEX.Core.Extensions.DoubleExtensions.round(resultOutput.FanPowerExtract, 2)

        Dim totalCurrent2 As Double = CYSADEX.Core.Extensions.DoubleExtensions.round(totalCurrent + totalCurrent1, 2)

        'Spez ventilator Lesitung
        Dim spezVentilatorLeistungSupply As Double = (_xcubeInputData.SupplyAirVolumeflow * 3.6 / 3600) * resultOutput.FanPressureIncreaseSupply / (resultOutput.FanPowerSupply * 1000)
        ' spezVentilatorLeistungSupply above uses the same formula as FillDataTableXCube4. A
        ' zero FanPowerSupply gives NaN or Infinity here. The SFP helper's result is checked
        ' for NaN below, so NaN shows as an empty cell rather than "NaN".
        Dim sfpSupply As Double = EuroventCalculator.CalculateSfpIntPart(spezVentilatorLeistungSupply, resultOutput.ReportData.SupplyData)
        Dim sfpSupplyString As String = If(Double.IsNaN(sfpSupply), String.Empty, sfpSupply.ToString("N0"))

        Dim spezVentilatorLeistungExtract As Double = (_xcubeInputData.ExtractAirVolumeflow * 3.6 / 3600) * resultOutput.FanPressureIncreaseExtract / (resultOutput.FanPowerExtract * 1000)
        ' The extract side repeats the supply steps with the extract volume flow, the extract fan
        ' values and ExtractData.
        Dim sfpExtract As Double = EuroventCalculator.CalculateSfpIntPart(spezVentilatorLeistungExtract, resultOutput.ReportData.ExtractData)
        Dim sfpExtractString As String = If(Double.IsNaN(sfpExtract), String.Empty, sfpExtract.ToString("N0"))
        ' The total is left empty if either side is NaN. Each side is rounded before adding so
        ' the total matches the two shown parts. Example: 1234.4 and 987.6 show as 1234 and
        ' 988, and the total is 2222, not 2222.0 rounded from 2222.0 raw.
        Dim sfpTotalString As String = If(Double.IsNaN(sfpSupply) OrElse Double.IsNaN(sfpExtract), String.Empty, (Math.Round(sfpSupply) + Math.Round(sfpExtract)).ToString("N0"))

        Dim supplyAirPressure As String = Math.Round(_xcubeInputData.SupplyAirPressure).ToString()
        Dim extractAirPressure As String = Math.Round(_xcubeInputData.ExtractAirPressure).ToString()
        ' Internal pressure drop = PressureLostAtStart + WrgPressureDropNormed + a fixed 5.0.
        ' Example: 80 + 120 + 5 = "205". The same fixed 5 Pa appears as the pressure-drop row
        ' in FillResultTable.
        Dim staticPressureSupply As String = (resultOutput.ReportData.SupplyData.PressureLostAtStart + resultOutput.ReportData.SupplyData.WrgPressureDropNormed + 5.0).ToString("N0")
        Dim staticPressureExtract As String = (resultOutput.ReportData.ExtractData.PressureLostAtStart + resultOutput.ReportData.ExtractData.WrgPressureDropNormed + 5.0).ToString("N0")
        ' The housing radiation total, the same value the CaseRadiation grid property shows after
        ' unit conversion.
        Dim caseAbstrahlung As String = resultOutput.AbstrahlungGehaeuse.AcousticsTotal.ToString("N0")

        Dim ecodesign2016 As String
        ' Nothing gives an empty cell, True gives "complied" and False gives "not complied".
        ' The same applies to 2018 below.
        If IsNothing(resultOutput.EcoDesign2016Complied) Then
            ecodesign2016 = String.Empty
        ElseIf resultOutput.EcoDesign2016Complied Then
            ecodesign2016 = translatingService.Translate("complied")
        Else
            ecodesign2016 = translatingService.Translate("not complied")
        End If

        Dim ecodesign2018 As String
        If IsNothing(resultOutput.EcoDesign2018Complied) Then
            ecodesign2018 = String.Empty
        ElseIf resultOutput.EcoDesign2018Complied Then
            ecodesign2018 = translatingService.Translate("complied")
        Else
            ecodesign2018 = translatingService.Translate("not complied")
        End If

        ' A value of exactly 0 is shown as empty. The same value fills both the supply and
        ' extract positions.
        Dim staticEfficiency = If(resultOutput.StaticEfficiencyEU327 = 0, String.Empty, resultOutput.StaticEfficiencyEU327.ToString())

        ' Types whose name starts with "P" use a coefficient of 1.0; all others use 3.7.
        Dim xCoeff = If(resultOutput.XCubeType.ToString().StartsWith("P"), 1.0, 3.7)
        ' Internal leakage = 1.8 * xCoeff / ExtractAirSpeed. Example: at a speed of 2.0 this
        ' gives 0.9 for "P" types and 3.33, shown as "3.3", for the others. ExtractAirSpeed is
        ' the value already converted to the user's units. A speed of zero gives Infinity.
        Dim internalLeakExpression = 1.8 * xCoeff / ExtractAirSpeed

        ' Each title is translated, gets ":" appended and is then translated again by
        ' AddDataTableRow3Values. The second lookup therefore sees the translated text with the
        ' colon attached.
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("HRS thermal efficiency"), ":"), wrgThermalEfficiency, String.Empty, metrisch.Unit(eUnit.RelHumidity), ":")
        ' Only the middle column is filled, with supply and extract joined by " / ". The Total
        ' cell stays empty.
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Nominal NRVU flow rate"), ":"), String.Empty, String.Concat(supplyAirVolumeflow, " / ", extractAirVolumeflow), metrisch.Unit(eUnit.VolumeFlow), ":")
        ' Total is the rounded sum from above. The middle column shows the two rounded parts with
        ' two decimals, labelled with the ThermalCapacity unit.
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Effective electric power input"), ":"), totalCurrent2.ToString("N2"), String.Concat(totalCurrent.ToString("N2"), " / ", totalCurrent1.ToString("N2")), metrisch.Unit(eUnit.ThermalCapacity), ":")
        ' The SFP unit is written here as a literal text. FillDataTableXCube4 builds its SFP unit
        ' with ChrW(179).
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("SFP \int"), ":"), sfpTotalString, String.Concat(sfpSupplyString, " / ", sfpExtractString), "W/(m3/s)", ":")
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Face velocity at design flow"), ":"), String.Empty, String.Concat(SupplyAirSpeed.ToString("N1"), " / ", ExtractAirSpeed.ToString("N1")), metrisch.Unit(eUnit.Speed), ":")
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Nominal external pressure"), ":"), String.Empty, String.Concat(supplyAirPressure, " / ", extractAirPressure), metrisch.Unit(eUnit.PressureDrop), ":")
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Internal pressure drop of ventilation components"), ":"), String.Empty, String.Concat(staticPressureSupply, " / ", staticPressureExtract), metrisch.Unit(eUnit.PressureDrop), ":")
        ' Reuses the two fractions computed above, times 100 and with one decimal, for supply and
        ' extract.
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Static efficiency at operating point"), ":"), String.Empty, String.Concat((spezVentilatorLeistungSupply * 100.0).ToString("N1"), " / ", (spezVentilatorLeistungExtract * 100.0).ToString("N1")), metrisch.Unit(eUnit.RelHumidity), ":")
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Static efficiency according to EU 327"), ":"), String.Empty, String.Concat(staticEfficiency, " / ", staticEfficiency), metrisch.Unit(eUnit.RelHumidity), ":")
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Internal leakage"), ":"), internalLeakExpression.ToString("N1"), String.Empty, metrisch.Unit(eUnit.RelHumidity), ":")
        ' The external leakage and filter energy performance rows are fixed texts that do not
        ' depend on the selection.
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("External leakage"), ":"), "L1(M) / L2(R)", String.Empty, String.Empty, ":")
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Energy performance of the filters"), ":"), String.Empty, String.Concat(String.Format("{0}{1}", translatingService.Translate("Class"), " B"), " / ", String.Format("{0}{1}", translatingService.Translate("Class"), " B")), metrisch.Unit(eUnit.None), ":")
        ' Only the total column is filled, with the housing radiation total.
        AddDataTableRow3Values(result, String.Format("{0}{1}", translatingService.Translate("Sound power level"), ":"), caseAbstrahlung, String.Empty, metrisch.Unit(eUnit.SoundPressureLevel), ":")
        ' The empty first part of the outer Format leaves the title unchanged. The year and the
        ' colon are appended after the first translation and before the second.
        AddDataTableRow3Values(result, String.Format("{0}{1}", String.Empty, String.Format("{0}{1}", translatingService.Translate("Eco design requirements for RVUs"), " 2016:")), ecodesign2016, String.Empty, String.Empty, ":")
        AddDataTableRow3Values(result, String.Format("{0}{1}", String.Empty, String.Format("{0}{1}", translatingService.Translate("Eco design requirements for RVUs"), " 2018:")), ecodesign2018, String.Empty, String.Empty, ":")

    End Sub

    ''' <summary>
    ''' Writes pre heater, heater and cooler blocks in that order from ProjectResultSelection only.
    ''' Unlike CreateHeaterCoolerTable, there is no fallback to the current selection.
    ''' </summary>
    Public Overridable Sub FillDataTableXCube1(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()

        ' Needs ProjectResultSelection to be set. A missing pre heater, heater or cooler each
        ' yields a single "Without ..." heading row.
        If XCubeResultData.ProjectResultSelection.ReportData.PreHeaterData Is Nothing Then
            Dim headline = String.Format("{0}{1}", translatingService.Translate("Without pre heater"), "")

            ' Heading rows pass True as the last argument, and the value rows below pass False.
            AddDataTableRowwithUnderline(result, headline, "", "", "", True)

        Else
            With XCubeResultData.ProjectResultSelection.ReportData.PreHeaterData
                Dim temperaturIn As String = metrisch.DisplayValue(.TemperatureIn, eUnit.Temperature)
                Dim temperaturOut As String = metrisch.DisplayValue(.TemperatureOut, eUnit.Temperature)
                Dim Power As String = metrisch.DisplayValue(.ElectricalPower, eUnit.ElectricalPower)

                Dim headline = String.Format("{0}{1}", translatingService.Translate("Pre heater"), ":")

                AddDataTableRowwithUnderline(result, headline, "", "", "", True)

                ' The title is the translated "temp." followed by "(Intake / Outlet)" and a
                ' trailing space. The same title appears in the heater and cooler blocks.
                headline = String.Format("{0} {1}{2}{3}{4}{5} ", translatingService.Translate("temp."), "(", translatingService.Translate("Intake"), " / ", translatingService.Translate("Outlet"), ")")

                ' The inlet and outlet temperatures share the first value column, the second
                ' column is a single space and the third holds the unit.
                AddDataTableRowwithUnderline(result, headline, String.Format("{0} {1}{2}", temperaturIn, " / ", temperaturOut), " ", metrisch.Unit(eUnit.Temperature), False)

                headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Electrical power"), "", "", "")

                AddDataTableRowwithUnderline(result, headline, Power, " ", metrisch.Unit(eUnit.ThermalCapacity), False)

            End With
        End If

        If Not XCubeResultData.ProjectResultSelection.ReportData.HeaterData Is Nothing Then
            With XCubeResultData.ProjectResultSelection.ReportData.HeaterData
                Dim temperaturIn As String = metrisch.DisplayValue(.AirInletTemp, eUnit.Temperature)
                Dim temperaturOut As String = metrisch.DisplayValue(.AirOutTemperature, eUnit.Temperature)
                Dim Capacity As String = metrisch.DisplayValue(.Capacity, eUnit.ElectricalPower)
                Dim mediumOut As String
                mediumOut = If(XCubeHeaterData.HeaterTypeSelection = KindOfCoil.electric, "", "")

                Dim headline = String.Format("{0}{1}", translatingService.Translate("Heater"), ":")
                AddDataTableRowwithUnderline(result, headline, "", "", mediumOut, True)

                headline = String.Format("{0} {1}{2}{3}{4}{5} ", translatingService.Translate("temp."), "(", translatingService.Translate("Intake"), " / ", translatingService.Translate("Outlet"), ")")


                AddDataTableRowwithUnderline(result, headline, String.Format("{0} {1}{2}", temperaturIn, " / ", temperaturOut), " ", metrisch.Unit(eUnit.Temperature), False)

                headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Thermal capacity"), "", "", "")

                AddDataTableRowwithUnderline(result, headline, Capacity, " ", metrisch.Unit(eUnit.ThermalCapacity), False)

            End With
        Else
            AddDataTableRowwithUnderline(result, String.Format("{0}{1}", translatingService.Translate("Without heater"), ":"), "", "", "", True)
        End If

        If Not XCubeResultData.ProjectResultSelection.ReportData.CoolerData Is Nothing Then
            With XCubeResultData.ProjectResultSelection.ReportData.CoolerData
                Dim temperaturIn As String = metrisch.DisplayValue(.AirInletTemp, eUnit.Temperature)
                Dim temperaturOut As String = metrisch.DisplayValue(.AirOutTemperature, eUnit.Temperature)
                Dim Capacity As String = metrisch.DisplayValue(.Capacity, eUnit.ElectricalPower)

                Dim headline = String.Format("{0}{1}", translatingService.Translate("Cooler"), ":")
                AddDataTableRowwithUnderline(result, headline, "", "", "", True)

                headline = String.Format("{0} {1}{2}{3}{4}{5} ", translatingService.Translate("temp."), "(", translatingService.Translate("Intake"), " / ", translatingService.Translate("Outlet"), ")")

                AddDataTableRowwithUnderline(result, headline, String.Format("{0} {1} {2}", temperaturIn, " / ", temperaturOut), " ", metrisch.Unit(eUnit.Temperature), False)

                headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Thermal capacity"), "", "", "")

                AddDataTableRowwithUnderline(result, headline, Capacity, " ", metrisch.Unit(eUnit.ThermalCapacity), False)
            End With
        Else
            AddDataTableRowwithUnderline(result, String.Format("{0}{1}", translatingService.Translate("Without cooler"), ":"), "", "", "", True)
        End If

    End Sub

    ''' <summary>
    ''' Two-column table with supply in the first value column and extract in the second. It writes
    ''' a winter block, a summer block, then efficiency, HRS type, heat recovery class and pressure
    ''' drop rows.
    ''' </summary>
    Public Overridable Sub FillDataTableXCube2(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        ' Like every other value here, this needs ProjectResultSelection to be set.
        Dim HKlasse As String = XCubeResultData.ProjectResultSelection.HKlasse.ToString()

        Dim wrgThermalEfficiencyWinter As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.WrgNormedThermalEfficiency.ToString("N1")
        Dim wrgThermalEfficiencyWinter2 As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.WrgNormedThermalEfficiency.ToString("N1")
        ' The "1:1" row shows this supply value, WrgNormedThermalEfficiencyBallanced, which
        ' FillDataTableFirstAddition also shows as HRS thermal efficiency. The "(dry)" row above
        ' uses WrgNormedThermalEfficiency of both sides.
        Dim wrgThermalEfficiencySummer As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.WrgNormedThermalEfficiencyBallanced.ToString("N1")
        ' Formatted with one decimal and shown later with a literal "kW" unit.
        Dim Q As String = XCubeResultData.ProjectResultSelection.WrgValuesWinter.WaermeleistungQ.ToString("N1")

        Dim supplyAirTemperaturWinter As String
        Dim supplyAirHumidityWinter As String
        ' With a pre heater, the winter supply intake is the pre heater outlet. Without one,
        ' it is the winter design supply air. Summer always uses the design data.
        If Not XCubeResultData.ProjectResultSelection.ReportData.PreHeaterData Is Nothing Then
            supplyAirTemperaturWinter = XCubeResultData.ProjectResultSelection.ReportData.PreHeaterData.TemperatureOut.ToString("N1")
            supplyAirHumidityWinter = XCubeResultData.ProjectResultSelection.ReportData.PreHeaterData.AirOutHumidity.ToString("N0")
        Else
            supplyAirTemperaturWinter = _xcubeAirData.WinterAirProperties.SupplyAirTemperature.ToString("N1")
            supplyAirHumidityWinter = _xcubeAirData.WinterAirProperties.SupplyAirHumidity.ToString("N0")
        End If

        ' The extract intake always comes from the winter design air part, with or without a pre
        ' heater.
        Dim extractAirTemperaturWinter As String = _xcubeAirData.WinterAirProperties.ExtractAirTemperature.ToString("N1")
        Dim extractAirHumidityWinter As String = _xcubeAirData.WinterAirProperties.ExtractAirHumidity.ToString("N0")

        ' The outlet rows read WrgValuesWinter here and WrgValuesSummer further down, both from
        ' the project selection.
        Dim supplyAirTemperaturWinterHinterWRG As String = XCubeResultData.ProjectResultSelection.WrgValuesWinter.SupplyTemperaturHinterWRG.ToString("N1")
        Dim supplyAirHumidityWinterHinterWRG As String = XCubeResultData.ProjectResultSelection.WrgValuesWinter.SupplyRelFeuchteHinterWRG.ToString("N0")
        Dim extractAirTemperaturWinterHinterWRG As String = XCubeResultData.ProjectResultSelection.WrgValuesWinter.ExtractTemperaturHinterWRG.ToString("N1")
        Dim extractAirHumidityWinterHinterWRG As String = XCubeResultData.ProjectResultSelection.WrgValuesWinter.ExtractRelFeuchteHinterWRG.ToString("N0")

        Dim supplyAirTemperaturSummer As String = _xcubeAirData.SummerAirProperties.SupplyAirTemperature.ToString("N1")
        Dim supplyAirHumiditySummer As String = _xcubeAirData.SummerAirProperties.SupplyAirHumidity.ToString("N0")
        Dim extractAirTemperaturSummer As String = _xcubeAirData.SummerAirProperties.ExtractAirTemperature.ToString("N1")
        Dim extractAirHumiditySummer As String = _xcubeAirData.SummerAirProperties.ExtractAirHumidity.ToString("N0")

        Dim supplyAirTemperaturSummerHinterWRG As String = XCubeResultData.ProjectResultSelection.WrgValuesSummer.SupplyTemperaturHinterWRG.ToString("N1")
        Dim supplyAirHumiditySummerHinterWRG As String = XCubeResultData.ProjectResultSelection.WrgValuesSummer.SupplyRelFeuchteHinterWRG.ToString("N0")
        Dim extractAirTemperaturSummerHinterWRG As String = XCubeResultData.ProjectResultSelection.WrgValuesSummer.ExtractTemperaturHinterWRG.ToString("N1")
        Dim extractAirHumiditySummerHinterWRG As String = XCubeResultData.ProjectResultSelection.WrgValuesSummer.ExtractRelFeuchteHinterWRG.ToString("N0")

        ' WrgPressureDropNormed is the same term that FillDataTableFirstAddition adds into the
        ' internal pressure drop of each side.
        Dim SupplyDP As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.WrgPressureDropNormed.ToString("N0")
        Dim extractDP As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.WrgPressureDropNormed.ToString("N0")
        Dim headline As String = String.Format("{0}{1}", translatingService.Translate("Winter"), ":")

        AddDataTableRowwithUnderline(result, headline, "", "", "", True)
        headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Intake"), "(", translatingService.Translate("temp. / rel. humidity"), ")")

        AddDataTableRowwithUnderline(result, headline, String.Concat(supplyAirTemperaturWinter, " / ", supplyAirHumidityWinter), String.Concat(extractAirTemperaturWinter, " / ", extractAirHumidityWinter), String.Concat(metrisch.Unit(eUnit.Temperature), " / ", metrisch.Unit(eUnit.RelHumidity)), False)

        headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Outlet"), "(", translatingService.Translate("temp. / rel. humidity"), ")")

        AddDataTableRowwithUnderline(result, headline, String.Concat(supplyAirTemperaturWinterHinterWRG, " / ", supplyAirHumidityWinterHinterWRG), String.Concat(extractAirTemperaturWinterHinterWRG, " / ", extractAirHumidityWinterHinterWRG), String.Concat(metrisch.Unit(eUnit.Temperature), " / ", metrisch.Unit(eUnit.RelHumidity)), False)

        AddDataTableRowwithUnderline(result, translatingService.Translate("Total thermal capacityXCUBE"), Q, "", "kW", False)

        headline = String.Format("{0}{1}", translatingService.Translate("Summer"), ":")
        AddDataTableRowwithUnderline(result, headline, "", "", "", True)
        headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Intake"), "(", translatingService.Translate("temp. / rel. humidity"), ")")

        AddDataTableRowwithUnderline(result, headline, String.Concat(supplyAirTemperaturSummer, " / ", supplyAirHumiditySummer), String.Concat(extractAirTemperaturSummer, " / ", extractAirHumiditySummer), String.Concat(metrisch.Unit(eUnit.Temperature), " / ", metrisch.Unit(eUnit.RelHumidity)), False)

        headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Outlet"), "(", translatingService.Translate("temp. / rel. humidity"), ")")

        AddDataTableRowwithUnderline(result, headline, String.Concat(supplyAirTemperaturSummerHinterWRG, " / ", supplyAirHumiditySummerHinterWRG), String.Concat(extractAirTemperaturSummerHinterWRG, " / ", extractAirHumiditySummerHinterWRG), String.Concat(metrisch.Unit(eUnit.Temperature), " / ", metrisch.Unit(eUnit.RelHumidity)), False)

        headline = String.Format("{0} {1}", translatingService.Translate("Thermal efficiency"), translatingService.Translate("(dry)"))

        AddDataTableRowwithUnderline(result, headline, wrgThermalEfficiencyWinter, wrgThermalEfficiencyWinter2, metrisch.Unit(eUnit.RelHumidity), False)

        headline = String.Format("{0} {1} {2}", translatingService.Translate("Thermal efficiency"), translatingService.Translate("(dry)"), "1:1")

        AddDataTableRowwithUnderline(result, headline, wrgThermalEfficiencySummer, "", metrisch.Unit(eUnit.RelHumidity), False)

        headline = translatingService.Translate("Type of HRS")

        ' WrgType is written as stored. GetProductDataText passes the current selection's WrgType
        ' to the product text instead.
        AddDataTableRowwithUnderline(result, headline, XCubeResultData.ProjectResultSelection.WrgType, String.Empty, String.Empty, False)

        headline = String.Format("{0} {1}", translatingService.Translate("Heat recovery class"), "(EN 13053)")

        AddDataTableRowwithUnderline(result, headline, HKlasse, "", "", False)

        headline = String.Format("{0} {1}", translatingService.Translate("Pressure drop"), translatingService.Translate("(dry)"))

        AddDataTableRowwithUnderline(result, headline, SupplyDP, extractDP, "Pa", False)
    End Sub

    ''' <summary>
    ''' Writes the filter rows for both sides from ProjectResultSelection. The Eurovent class row at
    ''' the end is fixed text.
    ''' </summary>
    Public Overridable Sub FillDataTableXCube3(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        Dim pressureDropStart As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.PressureLostAtStart.ToString("N0")
        Dim pressureDropDirtyFilter As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.PressureLostAtEnd.ToString("N0")
        Dim pressureDropOperatingPoint As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.PressureLostAtWorkingPoint.ToString("N0")
        Dim extractDPStart As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.PressureLostAtStart.ToString("N0")
        Dim extractDPDirtyFilter As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.PressureLostAtEnd.ToString("N0")
        Dim extractDPOperatingPoint As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.PressureLostAtWorkingPoint.ToString("N0")
        ' Filter areas with one decimal, shown in the FilterArea unit.
        Dim supplyArea As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.FilterSurface.ToString("N1")
        Dim extractArea As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.FilterSurface.ToString("N1")

        Dim energyEfficiencySupply As String
        energyEfficiencySupply = String.Empty

        Dim filterClassSupply As String

        filterClassSupply = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.FilterClass
        ' Only F7, F9 and M6 have an energy efficiency text. Any other class leaves the Class
        ' row empty.
        Select Case filterClassSupply
            Case "F7"
                energyEfficiencySupply = "F7(ePM1-60%)"
            Case "F9"
                energyEfficiencySupply = "F9(ePM1-85%)"
            Case "M6"
                energyEfficiencySupply = "M6(ePM10-55%)"
        End Select

        Dim header = translatingService.Translate("Class")
        Dim value = energyEfficiencySupply
        ' Both columns show the supply filter class. The extract filter class is not read
        ' here.
        AddDataTableRow3Values(result, header, value, value, "", ":")
        ' The pressure-drop cell lists start, dirty filter and operating point, in that order,
        ' for example "80/150/115".
        header = String.Format("{0} {1}", translatingService.Translate("Pressure drop"), "A/E/D")
        value = String.Concat(pressureDropStart, "/", pressureDropDirtyFilter, "/", pressureDropOperatingPoint)
        Dim value2 As String = String.Concat(extractDPStart, "/", extractDPDirtyFilter, "/", extractDPOperatingPoint)
        AddDataTableRow3Values(result, header, value, value2, metrisch.Unit(eUnit.PressureDrop), ":")

        header = translatingService.Translate("Filter area")
        value = supplyArea
        value2 = extractArea
        AddDataTableRow3Values(result, header, value, value2, metrisch.Unit(eUnit.FilterArea), ":")

        ' The Eurovent class is "Class B" in both columns, the same text
        ' FillDataTableFirstAddition uses for the filter energy performance row.
        header = translatingService.Translate("Eurovent energy efficiency")
        value = String.Format("{0}{1}", translatingService.Translate("Class"), " B")
        AddDataTableRow3Values(result, header, value, value, String.Empty, ":")
    End Sub

    ''' <summary>
    ''' Writes the fan rows for supply and extract from ProjectResultSelection, plus a static
    ''' efficiency derived from the input volume flows.
    ''' </summary>
    Public Overridable Sub FillDataTableXCube4(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        ' Substring(0, 11) needs FanType to be at least 11 characters long, otherwise it
        ' throws ArgumentOutOfRangeException. It also throws NullReferenceException when
        ' FanType is Nothing.
        Dim supplyFanType As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.FanType.Substring(0, 11)
        Dim extractFanType As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.FanType.Substring(0, 11)
        ' Shown in kW with two decimals. The same values divide the static efficiency below.
        Dim totalCurrent As String = XCubeResultData.ProjectResultSelection.FanPowerSupply.ToString("N2")
        Dim totalCurrent1 As String = XCubeResultData.ProjectResultSelection.FanPowerExtract.ToString("N2")
        Dim speed As String = XCubeResultData.ProjectResultSelection.FanSpeedSupply.ToString("N0")
        Dim speed1 As String = XCubeResultData.ProjectResultSelection.FanSpeedExtract.ToString("N0")
        Dim pressureIncrease As String = XCubeResultData.ProjectResultSelection.FanPressureIncreaseSupply.ToString("N0")
        Dim pressureIncrease1 As String = XCubeResultData.ProjectResultSelection.FanPressureIncreaseExtract.ToString("N0")
        ' The SFPv values and classes come ready-made from the result. FillDataTableFirstAddition
        ' instead derives its SFP values through EuroventCalculator.
        Dim sfpSupply As String = XCubeResultData.ProjectResultSelection.SFPvSupplyWert.ToString("N0")
        Dim sfpExtract As String = XCubeResultData.ProjectResultSelection.SFPvExtractWert.ToString("N0")
        ' The "SFP" prefix of the class name is stripped, so the cell holds only the class
        ' number. Example: "SFP4" shows as "4".
        Dim sfpClassSupply As String = XCubeResultData.ProjectResultSelection.SFPvSupplyClass.ToString.Replace("SFP", "")
        Dim sfpClassExtract As String = XCubeResultData.ProjectResultSelection.SFPvExtractClass.ToString.Replace("SFP", "")
        Dim pClassSupply As String = XCubeResultData.ProjectResultSelection.PClassSupply.ToString()
        Dim pClassExtract As String = XCubeResultData.ProjectResultSelection.PClassExtract.ToString()
        ' EnginePower is divided by 1000 for the "kW" column. Example: 2500 shows as "2.5".
        Dim nominalPotentialSupply As String = (XCubeResultData.ProjectResultSelection.ReportData.SupplyData.EnginePower / 1000).ToString("N1")
        Dim nominalCurrentSupply As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.EngineAmpere.ToString("N1")
        Dim nominalVoltageSupply() As String = XCubeResultData.ProjectResultSelection.ReportData.SupplyData.EngineVoltage.Split("V"c)
        Dim nominalPotentialExtract As String = (XCubeResultData.ProjectResultSelection.ReportData.ExtractData.EnginePower / 1000).ToString("N1")
        Dim nominalCurrentExtract As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.EngineAmpere.ToString("N1")
        Dim nominalVoltageExtract() As String = XCubeResultData.ProjectResultSelection.ReportData.ExtractData.EngineVoltage.Split("V"c)

        ' Static efficiency as a fraction. The airflow term times the fan pressure increase is
        ' divided by FanPowerSupply times 1000. The report shows FanPowerSupply in kW, so the
        ' times 1000 gives W. Example: 2000 * 3.6 / 3600 = 2.0, 2.0 * 500 = 1000, 1000 / (1.25
        ' * 1000) = 0.8. That is shown as "80.0" after the factor of 100.
        Dim spezVentilatorLeistungSupply = (_xcubeInputData.SupplyAirVolumeflow * 3.6 / 3600) * XCubeResultData.ProjectResultSelection.FanPressureIncreaseSupply / (XCubeResultData.ProjectResultSelection.FanPowerSupply * 1000)
        ' Same formula for the extract side. A FanPowerExtract of zero gives Infinity, or NaN
        ' when the numerator is also zero, because this is Double division and does not throw.
        Dim spezVentilatorLeistungExtract = (_xcubeInputData.ExtractAirVolumeflow * 3.6 / 3600) * XCubeResultData.ProjectResultSelection.FanPressureIncreaseExtract / (XCubeResultData.ProjectResultSelection.FanPowerExtract * 1000)

        Dim header = translatingService.Translate("Type of fan")
        Dim value = supplyFanType
        Dim value2 As String = extractFanType
        AddDataTableRow3Values(result, header, value, value2, "", ":")

        header = translatingService.Translate("Total power consumption")
        value = totalCurrent
        value2 = totalCurrent1
        AddDataTableRow3Values(result, header, value, value2, "kW", ":")

        header = String.Format("{0} {1} {2}", translatingService.Translate("SFPv value"), "/", translatingService.Translate("Class"))
        value = String.Concat(sfpSupply, " / ", sfpClassSupply)
        value2 = String.Concat(sfpExtract, " / ", sfpClassExtract)
        ' ChrW(179) is the superscript three, so the unit reads W/(m³/s).
        AddDataTableRow3Values(result, header, value, value2, "W" & "/(m" & ChrW(179) & "/s)", ":")
        header = String.Format("{0} {1}", translatingService.Translate("Class P"), "(EN 13053)")
        value = pClassSupply
        value2 = pClassExtract
        AddDataTableRow3Values(result, header, value, value2, String.Empty, ":")


        ' The empty second format part leaves just the translated title.
        header = String.Format("{0}{1}", translatingService.Translate("Static efficiency"), "")
        Dim wert1 As String = (spezVentilatorLeistungSupply * 100.0).ToString("N1")
        Dim wert2 As String = (spezVentilatorLeistungExtract * 100.0).ToString("N1")
        AddDataTableRow3Values(result, header, wert1, wert2, metrisch.Unit(eUnit.RelHumidity), ":")


        header = translatingService.Translate("Nominal power")
        value = nominalPotentialSupply
        value2 = nominalPotentialExtract
        AddDataTableRow3Values(result, header, value, value2, "kW", ":")

        header = translatingService.Translate("Nominal current")
        value = nominalCurrentSupply
        value2 = nominalCurrentExtract
        AddDataTableRow3Values(result, header, value, value2, "A", ":")

        header = translatingService.Translate("Nominal voltage")
        ' Keeps the text before the first "V", with spaces removed. Example: "230 V" becomes
        ' "230". A string with no "V" is returned whole, minus spaces.
        value = nominalVoltageSupply(0).Replace(" ", "")
        value2 = nominalVoltageExtract(0).Replace(" ", "")
        AddDataTableRow3Values(result, header, value, value2, "V", ":")

        header = translatingService.Translate("Speed")
        value = speed
        value2 = speed1
        AddDataTableRow3Values(result, header, value, value2, "1/min", ":")


        header = translatingService.Translate("Pressure increase")
        value = pressureIncrease
        value2 = pressureIncrease1
        AddDataTableRow3Values(result, header, value, value2, "Pa", ":")
    End Sub

    ''' <summary>
    ''' Writes a fixed control scope list of quantity and description rows. Only the heat recovery
    ''' type changes which rows appear.
    ''' </summary>
    Public Overridable Sub FillDataTableXCube5(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Fixed control scope with the quantities shown: 1, 1, 1, 2, 2, 4 and 1 pieces, plus
        ' the filter warning indication.
        AddDataTableRow1Values(result, String.Format("{0} {1}", "1", translatingService.Translate("count_Piece")), translatingService.Translate("xcube_control_short"))
        AddDataTableRow1Values(result, String.Format("{0} {1}", "1", translatingService.Translate("count_Piece")), translatingService.Translate("Hand-held control panel"))
        AddDataTableRow1Values(result, String.Format("{0} {1}", "1", translatingService.Translate("count_Piece")), translatingService.Translate("External RJ45 interface"))
        ' Chr(13) places the actuator details on a second line within the same description cell.
        AddDataTableRow1Values(result, String.Format("{0} {1}", "2", translatingService.Translate("count_Piece")), String.Format("{0}{1}{2}", translatingService.Translate("Damper actuator, modulating"), Chr(13), translatingService.Translate("5 Nm, 24 V via Modbus connection")))
        AddDataTableRow1Values(result, String.Format("{0} {1}", "2", translatingService.Translate("count_Piece")), translatingService.Translate("FanIO coupling module"))
        AddDataTableRow1Values(result, String.Format("{0} {1}", "4", translatingService.Translate("count_Piece")), String.Format("{0} {1}", translatingService.Translate("Temperature sensor"), "Pt 1000"))
        AddDataTableRow1Values(result, String.Format("{0} {1}", "1", translatingService.Translate("count_Piece")), translatingService.Translate("Rotary isolator switch"))
        ' Only plate heat recovery adds the three damper actuators.
        If XCubeOptionsData.HeatRecoveryType = HeatRecoveryType.Plate Then
            AddDataTableRow1Values(result, String.Format("{0} {1}", "3", translatingService.Translate("count_Piece")), translatingService.Translate("damper actuator"))
        End If
        AddDataTableRow1Values(result, String.Format("{0} {1}", "1", translatingService.Translate("count_Piece")), translatingService.Translate("XCubeFilterWarningIndication"))
    End Sub

    Public Overridable Sub FillDataTableXCube6(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        ' The temperatures come from the pre heater input part with one decimal, not from a result
        ' selection, so this table does not read either selection.
        Dim temperaturIn As String = _xcubePreHeaterData.TemperatureIn.ToString("N1")
        Dim temperaturOut As String = _xcubePreHeaterData.TemperatureOut.ToString("N1")
        Dim Capacity As String = 0.0R.ToString("N1")

        ' The "temp." between the brackets is inserted untranslated. Only "Intake" is translated
        ' before the row helper translates the whole title again.
        Dim headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Intake"), "(", "temp.", ")")
        AddDataTableRowwithUnderline(result, headline, temperaturIn, " ", metrisch.Unit(eUnit.Temperature), False)

        headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Outlet"), "(", "temp.", ")")
        AddDataTableRowwithUnderline(result, headline, temperaturOut, " ", metrisch.Unit(eUnit.Temperature), False)

        headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Thermal capacity"), "", "", "")
        AddDataTableRowwithUnderline(result, headline, Capacity, " ", metrisch.Unit(eUnit.ThermalCapacity), False)

    End Sub

    ''' <summary>
    ''' Writes the same three rows as FillDataTableXCube6 from the same pre heater input part.
    ''' </summary>
    Public Overridable Sub FillDataTableXCube7(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim metrisch = GetMetricShortCut()
        Dim temperaturIn As String = _xcubePreHeaterData.TemperatureIn.ToString("N1")
        Dim temperaturOut As String = _xcubePreHeaterData.TemperatureOut.ToString("N1")
        Dim Capacity As String = 0.0R.ToString("N1")

        Dim headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Intake"), "(", "temp.", ")")

        AddDataTableRowwithUnderline(result, headline, temperaturIn, " ", metrisch.Unit(eUnit.Temperature), False)

        headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Outlet"), "(", "temp.", ")")

        AddDataTableRowwithUnderline(result, headline, temperaturOut, " ", metrisch.Unit(eUnit.Temperature), False)

        headline = String.Format("{0} {1}{2}{3} ", translatingService.Translate("Thermal capacity"), "", "", "")

        AddDataTableRowwithUnderline(result, headline, Capacity, " ", metrisch.Unit(eUnit.ThermalCapacity), False)

    End Sub

    Public Overridable Sub FillAcousticsOctaveTable(ByVal result As DataTable, Optional ByVal isData4orderDetails As Boolean = False)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim LWA As String
        Dim lwpArray() As String = {}
        ' ReDim with upper bound 7 gives eight slots, indexes 0 to 7, one per octave band.
        ReDim lwpArray(7)
        ' Order details pass True and use CurrentResultSelection; the project report uses
        ' ProjectResultSelection. The chosen selection must not be Nothing.
        Dim myResult As XCubeResult = If(isData4orderDetails, XCubeResultData.CurrentResultSelection, XCubeResultData.ProjectResultSelection)

        ' Acoustics625 fills the first band, which GetAcousticData labels as 63.
        lwpArray(0) = myResult.AkustikZuluftSaug.Acoustics625.ToString("N0")
        lwpArray(1) = myResult.AkustikZuluftSaug.Acoustics125.ToString("N0")
        lwpArray(2) = myResult.AkustikZuluftSaug.Acoustics250.ToString("N0")
        lwpArray(3) = myResult.AkustikZuluftSaug.Acoustics500.ToString("N0")
        lwpArray(4) = myResult.AkustikZuluftSaug.Acoustics1000.ToString("N0")
        lwpArray(5) = myResult.AkustikZuluftSaug.Acoustics2000.ToString("N0")
        lwpArray(6) = myResult.AkustikZuluftSaug.Acoustics4000.ToString("N0")
        lwpArray(7) = myResult.AkustikZuluftSaug.Acoustics8000.ToString("N0")
        LWA = myResult.AkustikZuluftSaug.AcousticsTotal.ToString("N0")

        ' The rows are written in the order ODA, SUP, ETA, EHA, CAS. Each row has eight bands
        ' followed by the total. lwpArray is fully overwritten before each row, so no values
        ' carry over.
        AddDataTableRow9Values(result, translatingService.Translate("ODA"), lwpArray(0), lwpArray(1), lwpArray(2), lwpArray(3), lwpArray(4), lwpArray(5), lwpArray(6), lwpArray(7), LWA, ":")

        ' AkustikZuluftDruck fills the SUP row. The same eight members and the total are read for
        ' each source.
        lwpArray(0) = myResult.AkustikZuluftDruck.Acoustics625.ToString("N0")
        lwpArray(1) = myResult.AkustikZuluftDruck.Acoustics125.ToString("N0")
        lwpArray(2) = myResult.AkustikZuluftDruck.Acoustics250.ToString("N0")
        lwpArray(3) = myResult.AkustikZuluftDruck.Acoustics500.ToString("N0")
        lwpArray(4) = myResult.AkustikZuluftDruck.Acoustics1000.ToString("N0")
        lwpArray(5) = myResult.AkustikZuluftDruck.Acoustics2000.ToString("N0")
        lwpArray(6) = myResult.AkustikZuluftDruck.Acoustics4000.ToString("N0")
        lwpArray(7) = myResult.AkustikZuluftDruck.Acoustics8000.ToString("N0")
        LWA = myResult.AkustikZuluftDruck.AcousticsTotal.ToString("N0")

        AddDataTableRow9Values(result, translatingService.Translate("SUP"), lwpArray(0), lwpArray(1), lwpArray(2), lwpArray(3), lwpArray(4), lwpArray(5), lwpArray(6), lwpArray(7), LWA, ":")

        lwpArray(0) = myResult.AkustikAbluftSaug.Acoustics625.ToString("N0")
        lwpArray(1) = myResult.AkustikAbluftSaug.Acoustics125.ToString("N0")
        lwpArray(2) = myResult.AkustikAbluftSaug.Acoustics250.ToString("N0")
        lwpArray(3) = myResult.AkustikAbluftSaug.Acoustics500.ToString("N0")
        lwpArray(4) = myResult.AkustikAbluftSaug.Acoustics1000.ToString("N0")
        lwpArray(5) = myResult.AkustikAbluftSaug.Acoustics2000.ToString("N0")
        lwpArray(6) = myResult.AkustikAbluftSaug.Acoustics4000.ToString("N0")
        lwpArray(7) = myResult.AkustikAbluftSaug.Acoustics8000.ToString("N0")
        LWA = myResult.AkustikAbluftSaug.AcousticsTotal.ToString("N0")

        AddDataTableRow9Values(result, translatingService.Translate("ETA"), lwpArray(0), lwpArray(1), lwpArray(2), lwpArray(3), lwpArray(4), lwpArray(5), lwpArray(6), lwpArray(7), LWA, ":")


        lwpArray(0) = myResult.AkustikAbluftDruck.Acoustics625.ToString("N0")
        lwpArray(1) = myResult.AkustikAbluftDruck.Acoustics125.ToString("N0")
        lwpArray(2) = myResult.AkustikAbluftDruck.Acoustics250.ToString("N0")
        lwpArray(3) = myResult.AkustikAbluftDruck.Acoustics500.ToString("N0")
        lwpArray(4) = myResult.AkustikAbluftDruck.Acoustics1000.ToString("N0")
        lwpArray(5) = myResult.AkustikAbluftDruck.Acoustics2000.ToString("N0")
        lwpArray(6) = myResult.AkustikAbluftDruck.Acoustics4000.ToString("N0")
        lwpArray(7) = myResult.AkustikAbluftDruck.Acoustics8000.ToString("N0")
        LWA = myResult.AkustikAbluftDruck.AcousticsTotal.ToString("N0")

        AddDataTableRow9Values(result, translatingService.Translate("EHA"), lwpArray(0), lwpArray(1), lwpArray(2), lwpArray(3), lwpArray(4), lwpArray(5), lwpArray(6), lwpArray(7), LWA, ":")

        lwpArray(0) = myResult.AbstrahlungGehaeuse.Acoustics625.ToString("N0")
        lwpArray(1) = myResult.AbstrahlungGehaeuse.Acoustics125.ToString("N0")
        lwpArray(2) = myResult.AbstrahlungGehaeuse.Acoustics250.ToString("N0")
        lwpArray(3) = myResult.AbstrahlungGehaeuse.Acoustics500.ToString("N0")
        lwpArray(4) = myResult.AbstrahlungGehaeuse.Acoustics1000.ToString("N0")
        lwpArray(5) = myResult.AbstrahlungGehaeuse.Acoustics2000.ToString("N0")
        lwpArray(6) = myResult.AbstrahlungGehaeuse.Acoustics4000.ToString("N0")
        lwpArray(7) = myResult.AbstrahlungGehaeuse.Acoustics8000.ToString("N0")
        LWA = myResult.AbstrahlungGehaeuse.AcousticsTotal.ToString("N0")

        AddDataTableRow9Values(result, translatingService.Translate("CAS"), lwpArray(0), lwpArray(1), lwpArray(2), lwpArray(3), lwpArray(4), lwpArray(5), lwpArray(6), lwpArray(7), LWA, ":")

    End Sub


    ''' <summary>
    ''' Lists the visible order code options, one row each, then appends the fixed construction
    ''' rows. Each row holds description, an empty parameter, value and 0.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim options = CreateEmptyOptionsTable()

        For Each orderCodePart As IOrderCodePart In _orderCode.GetParts()
            ' VB compares left to right, so this reads as "(AccessState = invisible) = False":
            ' it skips invisible parts. Part key "08" is also left out.
            If orderCodePart.AccessState = AccessState.invisible = False AndAlso orderCodePart.Key <> "08" Then

                For Each orderCodeOption As IOrderCodeOption In orderCodePart.GetOptions()

                    ' An option is listed only when it is active, its signature is not hidden
                    ' and its presentation is not empty.
                    If orderCodeOption.CurrentSignature IsNot Nothing AndAlso orderCodeOption.AccessState = AccessState.active AndAlso orderCodeOption.CurrentSignature.State <> AccessStateSignature.hidden AndAlso String.IsNullOrEmpty(orderCodeOption.CurrentSignature.Presentation) = False Then

                        ' The option title and the title of its current signature are both
                        ' translated before they go into the row.
                        Dim desc = translatingService.Translate(orderCodeOption.Title)
                        Dim param = String.Empty
                        Dim value = translatingService.Translate(orderCodeOption.CurrentSignature.Title)

                        ' desc is already translated, so it is compared against the translated
                        ' "Filter class". The filter option then also shows its presentation
                        ' in brackets.
                        If desc = translatingService.Translate("Filter class") Then
                            ' Example: a signature title "Y" with presentation "P" is shown as "Y
                            ' (P)".
                            value = String.Format("{0} ({1})", value, orderCodeOption.CurrentPresentation)
                        End If

                        options.Rows.Add(desc, param, value, 0)
                    End If
                Next

            End If
        Next

        ' The fixed rows for dampers, surface, dimensions, duct connection and weight are
        ' always appended after the order-code options.
        CreateOptionsTableValues(options)

        Return options
    End Function

    ''' <summary>
    ''' Appends five rows in a fixed order and returns the same table it was given.
    ''' </summary>
    Protected Function CreateOptionsTableValues(ByVal optionsTable As DataTable) As DataTable
        ' Needs ProjectResultSelection to be set, otherwise this throws
        ' NullReferenceException.
        Dim dockingWidth As String = XCubeResultData.ProjectResultSelection.ReportData.ChannelDockingWidth.ToString()
        Dim dockingHeight As String = XCubeResultData.ProjectResultSelection.ReportData.ChannelDockingHeight.ToString()

        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        optionsTable.Rows.Add(translatingService.Translate("Multileaf dampers"), String.Empty, translatingService.Translate("2 dampers inside (class 2, EN 1751)"), 0)
        optionsTable.Rows.Add(translatingService.Translate("Surface (interior / exterior)"), String.Empty, translatingService.Translate("powder-coated"), 0)
        ' Abmessungen is appended as stored, followed by the translated "(length x depth x
        ' height)" hint.
        optionsTable.Rows.Add(String.Format("{0}{1}", translatingService.Translate("Dimensions"), "(mm)"), String.Empty, XCubeResultData.ProjectResultSelection.Abmessungen + String.Format("{0}{1}{2}", " (", translatingService.Translate("length x depth x height"), ")"), 0)
        ' In VB, + binds tighter than &. Both work on strings here, so the result is plain
        ' concatenation. Example: 600 and 400 give "600 x 400 (width x height)".
        optionsTable.Rows.Add(String.Format("{0}{1}", translatingService.Translate("Duct connection"), "(mm)"), String.Empty, dockingWidth & " x " & dockingHeight + String.Format("{0}{1}{2}", " (", translatingService.Translate("width x height"), ")"), 0)
        ' Gewicht is written unconverted next to the "(kg)" label. The Weight grid property
        ' converts it through the unit service.
        optionsTable.Rows.Add(String.Format("{0}{1}", translatingService.Translate("Weight"), "(kg)"), String.Empty, XCubeResultData.ProjectResultSelection.Gewicht.ToString(), 0)

        Return optionsTable
    End Function

    Public Overrides Sub FillResultTable(ByVal result As DataTable)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The row shape matches CreateResultTable: Name, par1 to par8, Dim, then the
        ' isFirstTable flag.
        result.Rows.Add(translatingService.Translate("Pressure drop"), "5", "5", "Pa", "", "", "", "", "", "", True)
        ' A second, empty row follows, also flagged True.
        result.Rows.Add("", "", "", "", "", "", "", "", "", "", True)
    End Sub

    Private Function CreateResultTable() As DataTable
        ' Eleven columns: ten string columns and a Boolean flag last. Rows added to this table
        ' must follow that order.
        Dim result As DataTable = New DataTable("ResultTable")
        With result.Columns
            .Add("Name", System.Type.[GetType]("System.String"))
            .Add("par1", System.Type.[GetType]("System.String"))
            .Add("par2", System.Type.[GetType]("System.String"))
            .Add("par3", System.Type.[GetType]("System.String"))
            .Add("par4", System.Type.[GetType]("System.String"))
            .Add("par5", System.Type.[GetType]("System.String"))
            .Add("par6", System.Type.[GetType]("System.String"))
            .Add("par7", System.Type.[GetType]("System.String"))
            .Add("par8", System.Type.[GetType]("System.String"))
            .Add("Dim", System.Type.[GetType]("System.String"))
            .Add("isFirstTable", System.Type.[GetType]("System.Boolean"))
        End With
        Return result
    End Function

#End Region

#Region " Methods "
    ''' <summary>
    ''' Builds the expected key for the given photo type and compares it with photoKey. Photo types
    ''' not handled below compare against the plain "Serie-heat recovery" key, for example "S-A".
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(photoKey As String, phototype As MediaType) As Boolean
        'Orderdetails Zusammbau
        Dim dummy As String = "{0}-{1}"
        ' Example: Serie "S" with heat recovery presentation "A" gives "S-A".
        ' OrderdetailInklPreheater then appends the operating side and volume flow
        ' presentations directly, giving "S-ABC".
        Dim orderDetailKey As String = String.Format(dummy, OrderCode.Serie, XCubeOrderCodeHelper.GetHeatRecoveryOption(OrderCode).CurrentPresentation)

        ' Reads the base OrderCode property, not _orderCode. The helper methods look up the
        ' options on that code.
        If phototype = MediaType.OrderdetailInklPreheater Then
            orderDetailKey = String.Format("{0}{1}{2}", orderDetailKey, XCubeOrderCodeHelper.GetOperatingSideOption(OrderCode).CurrentPresentation, XCubeOrderCodeHelper.GetVolumeflowOption(OrderCode).CurrentPresentation)
        ElseIf phototype = MediaType.Orderdetail Then
            ' Order details and corner pictures match only the fixed key "XCUBE".
            orderDetailKey = "XCUBE"
        ElseIf phototype = MediaType.ProductCornerPicture Then
            orderDetailKey = "XCUBE"
        End If
        ' The comparison is ordinal and case-sensitive. A photoKey of Nothing throws.
        Return photoKey.Equals(orderDetailKey)

    End Function

    ''' <summary>
    ''' Needs a table with Parameter, Value1 and Value2 columns. NewRow shapes the row from the
    ''' table, and Rows.Add attaches it.
    ''' </summary>
    Protected Sub AddDataTableRow2Param(ByVal result As DataTable, ByVal title As String, ByVal value1 As String, ByVal value2 As String)

        Dim row As DataRow = result.NewRow()
        Dim resourceService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Concatenating with "" turns a Nothing result from Translate into an empty string.
        row("Parameter") = resourceService.Translate(title) & ""
        row("Value1") = value1
        row("Value2") = value2
        result.Rows.Add(row)

    End Sub

    ''' <summary>
    ''' Needs a table with Parameter, Value1, Value2 and Value3 columns. Column lookup by name
    ''' follows the rules of the DataRow indexer.
    ''' </summary>
    Protected Overrides Sub AddDataTableRow3Values(ByVal result As DataTable, ByVal title As String, ByVal value1 As String, ByVal value2 As String, ByVal value3 As String, Optional ByVal delimiter As String = ":")

        Dim row As DataRow = result.NewRow()
        Dim resourceService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Every title is translated here, including titles the callers already translated.
        ' Those are passed to Translate a second time.
        row("Parameter") = resourceService.Translate(title)
        row("Value1") = value1
        row("Value2") = value2
        row("Value3") = value3
        result.Rows.Add(row)

    End Sub

    Private Function ConvertToUnit(ByVal siValue As Double, ByVal unit As eUnit) As Double
        Dim convertedValue = siValue
        ' NaN and Infinity are returned unconverted, so they reach the report as they are.
        If Double.IsInfinity(siValue) OrElse Double.IsNaN(siValue) Then Return convertedValue

        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' This reads GetSettings. GetMetricShortCut reads GetUnsavedSettings, so values
        ' converted here and units formatted there come from two separate settings reads.
        Dim settingsUnitData = settingsService.GetSettings(Of SettingsUnitsData)(Nothing)

        Dim shortCut As String = settingsUnitData.SystemOfUnitsShortCut
        ' A new clsUnits is built from the short cut on every call, so a change of unit system in
        ' the saved settings applies from the next call on.
        Dim unitWrapper As New clsUnits(shortCut)

        ' Factor and offset are looked up for the requested unit.
        Dim factor As Double = unitWrapper.Factor(unit)
        Dim offset As Double = unitWrapper.Offset(unit)
        ' Linear conversion: value * factor + offset. Example: factor 2 and offset 10 turn 5
        ' into 20.
        convertedValue = (siValue * factor) + offset

        Return convertedValue
    End Function

    ''' <summary>
    ''' Releases the accessory link. With disposing False only the flag is set.
    ''' </summary>
    Public Overloads Sub Dispose(disposing As Boolean)
        ' The handler is detached before AccessoryData is dropped, so the group no longer
        ' calls into this instance.
        If Not _isDisposed Then
            If disposing Then
                ' Code for disposing managed resources.
                RemoveAccessoriesEventHandler()
                AccessoryData = Nothing
            End If
            ' Code for disposing unmanaged resources.
            _isDisposed = True
        End If
    End Sub

    ''' <summary>
    ''' Runs this class's cleanup first, then the base Dispose, then suppresses finalization for the
    ''' object.
    ''' </summary>
    Public Overloads Sub Dispose()
        Dispose(True)
        ' The base object is disposed after this class has released its accessory handler.
        MyBase.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " Helper "

    Private Shared Function GetMetricShortCut() As clsUnits
        ' Reads unsaved settings, so unit changes not yet saved already affect the labels and
        ' DisplayValue output.
        Dim settingsDatas As SettingsUnitsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetUnsavedSettings(Of SettingsUnitsData)(Nothing)
        Dim shortCut As String = settingsDatas.SystemOfUnitsShortCut
        ' A new unit wrapper is built from the settings on each call.
        Return New clsUnits(shortCut)
    End Function

    Private Function getMedium(ByVal frostProtection As Double) As String
        ' Only an exact 0 counts as plain water; any other value is reported as water/glycol.
        Return If(frostProtection = 0, "Water", "water/glycol")
    End Function

#End Region

    ''' <summary>
    ''' Builds a four-column text table: a header row, then the rows of FillDataTableFirstAddition,
    ''' rendered as text by AsTextTable.
    ''' </summary>
    Private Function GetNRVuData() As String
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim dataset As New DataTable("NRVuData")
        ' The lowercase "value1" to "value3" column names still work with
        ' AddDataTableRow3Values. DataRow lookup by name falls back to a case-insensitive
        ' match when no exact match exists.
        dataset.Columns.Add("Parameter", System.Type.[GetType]("System.String"))
        dataset.Columns.Add("value1", System.Type.[GetType]("System.String"))
        dataset.Columns.Add("value2", System.Type.[GetType]("System.String"))
        dataset.Columns.Add("value3", System.Type.[GetType]("System.String"))

        ' The first row is the column header, "Total" and "Supply/Extract air", and goes in
        ' before the data rows.
        AddDataTableRow3Values(dataset, String.Empty, translatingService.Translate("Total"), translatingService.Translate("Supply/Extract air"), String.Empty, ":")

        ' Overridable, so a derived class that overrides FillDataTableFirstAddition also changes
        ' the NRVU text.
        FillDataTableFirstAddition(dataset)


        Return dataset.AsTextTable(False, False)
    End Function

    ''' <summary>
    ''' Builds a ten-column text table with a description column, eight octave bands and LWA. It
    ''' holds a header row followed by the five source rows that FillAcousticsOctaveTable writes.
    ''' </summary>
    Private Function GetAcousticData() As String
        Dim acousticOctaveTable = New DataTable("AcousticsOctaveTable")
        With acousticOctaveTable.Columns
            .Add("Descr", System.Type.[GetType]("System.String"))
            .Add("63", System.Type.[GetType]("System.String"))
            .Add("125", System.Type.[GetType]("System.String"))
            .Add("250", System.Type.[GetType]("System.String"))
            .Add("500", System.Type.[GetType]("System.String"))
            .Add("1k", System.Type.[GetType]("System.String"))
            .Add("2k", System.Type.[GetType]("System.String"))
            .Add("4k", System.Type.[GetType]("System.String"))
            .Add("8k", System.Type.[GetType]("System.String"))
            .Add("LWA", System.Type.[GetType]("System.String"))
        End With
        Dim headerRow As DataRow

        ' The header row carries the band labels as text, so they appear in the rendered table
        ' above the values.
        headerRow = acousticOctaveTable.NewRow()
        headerRow("Descr") = " f[Hz]"
        headerRow("63") = "63"
        headerRow("125") = "125"
        headerRow("250") = "250"
        headerRow("500") = "500"
        headerRow("1k") = "1k"
        headerRow("2k") = "2k"
        headerRow("4k") = "4k"
        headerRow("8k") = "8k"
        headerRow("LWA") = "Lw A [db(A)]"
        acousticOctaveTable.Rows.Add(headerRow)

        ' True makes FillAcousticsOctaveTable read CurrentResultSelection. GetProductDataText has
        ' already returned early when that selection is Nothing.
        FillAcousticsOctaveTable(acousticOctaveTable, True)

        Return acousticOctaveTable.AsTextTable(False, False)
    End Function
End Class
