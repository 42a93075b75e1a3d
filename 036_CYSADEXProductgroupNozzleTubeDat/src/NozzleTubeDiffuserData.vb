' Keeps the inputs of a nozzle tube diffuser layout (room sides and height, tube geometry, jet
' rows, temperatures, room air flow) as MinMaxValue ranges, and holds three order codes, one per
' tube position, in step with them. The public constructor creates the codes and the three-element
' tube property array, then calls SetInitialValues, which loads defaults and limits from Zalnero
' tables and the left code. Each later edit goes through ParameterChanged. Its handlers clamp
' dependent values to the room, write new values into code parts and options, and finish in
' AdaptMaxValues to refresh upper limits. GetCalculator turns the state into a
' SlotDiffuserCalculator for one tube position, which feeds ProductDataText; orientation 0 fits
' the tube row into RoomSide1 and the tube length into RoomSide2, orientation 1 swaps the two
' sides.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Service
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataAccess.Interfaces
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports Tools
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports Tools.Zalnero
Imports CYSADEX.Core.Model.Templates
Imports CYSADEX.Productgroup.AirDiffuserExt.Data.Helpers
Imports CommonServiceLocator
Imports Tools.Interchange
Imports CYSADEX.Core.Extensions

''' <summary>
''' Persisted through DataContract members; fields without DataMember, such as the valid-value
''' lists, are not stored and come back as Nothing after deserialization.
''' </summary>
<Serializable()> <DataContract()> <PartsListRow(IsVisible:= False)> Public Class NozzleTubeDiffuserData
    Inherits CYSADEX.Core.ProductData.ProductData

#Region "NozzleTube"
''' <summary>
''' Selects which tube position's calculator ProductDataText reports on; nothing in this class
''' assigns it, so it stays at the enum's first member, Left, unless set from outside.
''' </summary>
<DataMember()> Public SideOfCalculator As CalculatorSide
    ''' <summary>
    ''' Order code of the left (first) tube; it is also the source for Code, OrderCode,
    ''' NewOrdercode, GetVDIData and GetMedia, and its series is used to rebuild the other two codes
    ''' after deserialization.
    ''' </summary>
    <DataMember()> Public _Ordercode As IOrderCode
    ''' <summary>
    ''' Second tube's code. It is the right tube when there are exactly two outlets and the middle
    ''' tube when there are more, as OrderCodeCenterNozzleTube, OrderCodeRightNozzleTube and
    ''' NbrRowsChanged treat it.
    ''' </summary>
    <DataMember()> Public _Ordercode1 As IOrderCode
    ''' <summary>
    ''' Third tube's code; NbrRowsChanged writes rows into it only when there are three or more
    ''' outlets.
    ''' </summary>
    <DataMember()> Public _Ordercode2 As IOrderCode
    <DataMember()> Private _OCList() As IOrderCode
    <DataMember()> Private m_Profilearr() As Byte
    <DataMember()> Private _tAL As New CYSADEX.Core.MinMaxValue
    <DataMember()> Private _tZL As New CYSADEX.Core.MinMaxValue
    <DataMember()> Private _NumberOfOutlets As New CYSADEX.Core.MinMaxValue
    <DataMember()> Private _roomSide1 As New CYSADEX.Core.MinMaxValue
    <DataMember()> Private _roomSide2 As New CYSADEX.Core.MinMaxValue
    <DataMember()> Private _DistanceX As New CYSADEX.Core.MinMaxValue
<DataMember()> Private _tubeLength As New CYSADEX.Core.MinMaxValue
<DataMember()> Private _tubeDistance As New CYSADEX.Core.MinMaxValue
''' <summary>
''' One entry per tube position, indices 0 to 2. Handlers write all three indices directly, so the
''' array must hold three elements before SetInitialValues, ParameterChanged or NbrRowsChanged run.
''' </summary>
<DataMember()> Public _NozzleTubeProperties() As NozzleTubeProperties
<DataMember()> Private _OrientationInRoom As Integer
<DataMember()> Private _roomHeight As CYSADEX.Core.MinMaxValue
    <DataMember()> Private _ResidenceHeight As CYSADEX.Core.MinMaxValue
<DataMember()> Private _AssemblyHeight As CYSADEX.Core.MinMaxValue
<DataMember()> Private _Diameter As CYSADEX.Core.MinMaxValue
<DataMember()> Private _BlowDirection As direction
<DataMember()> Private _RowsInner As CYSADEX.Core.MinMaxValue
<DataMember()> Private _RowsOuter As CYSADEX.Core.MinMaxValue
<DataMember()> Private _NozzleDistance As CYSADEX.Core.MinMaxValue
''' <summary>
''' Diameter and nozzle distance lists in metres built in SetInitialValues; they are not
''' DataMembers, so after deserialization they stay Nothing until SetInitialValues runs again.
''' </summary>
<NonSerialized()> Private _validNozzleDistance As List(Of Double)
<NonSerialized()> Private _validDiameters As List(Of Double)
<DataMember()> Private _VRoom As CYSADEX.Core.MinMaxValue
<DataMember()> Private _V As CYSADEX.Core.MinMaxValue
''' <summary>
''' Set to 0 by SetInitialValues; nothing here reads or changes it beyond the CurrentTubeIndex
''' property.
''' </summary>
<DataMember()> Private _currentTubeIndex As Integer = 0

#Region "PlugInInfo"
''' <summary>
''' Builds three report rows: room air flow, pressure drop and LWA. Each label is padded to 12
''' characters with its unit in brackets, placed in the columnFormat slot and followed by the value
''' from a calculator for SideOfCalculator. GetCalculator is called once per row, so three separate
''' calculators are built. Units come from GetUnsavedSettings, while the grid display properties
''' below use GetSettings.
''' </summary>
Protected Overrides Function ProductDataText(ByVal columnFormat As String, ByVal leadingSpace As String) As String

Dim unit As CYSADEX.Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
Dim curUnit As New Tools.Interchange.clsUnits(unit.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
Dim translationService As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()

Dim sText As String =
String.Format(columnFormat, String.Format("{0,-12}", "V " + translationService.Translate("Room")) + " [" + curUnit.Unit(clsUnits.eUnit.airflow) + "] ") + curUnit.DisplayValue(GetCalculator(SideOfCalculator).Volumenstrom, clsUnits.eUnit.airflow) + vbNewLine _
+ String.Format(columnFormat, String.Format("{0,-12}", translationService.Translate("Δpt")) + " [" + curUnit.Unit(clsUnits.eUnit.AirPressureDrop) + "] ") + curUnit.DisplayValue(GetCalculator(SideOfCalculator).Druckabfall, clsUnits.eUnit.AirPressureDrop) + vbNewLine _
+ String.Format(columnFormat, String.Format("{0,-12}", translationService.Translate("LWA")) + " [" + curUnit.Unit(clsUnits.eUnit.Sound) + "] ") + curUnit.DisplayValue(GetCalculator(SideOfCalculator).Schallleistungspegel, clsUnits.eUnit.Sound) + vbNewLine _
+ vbNewLine
curUnit = Nothing

Return sText

End Function

    ''' <summary>
    ''' Wraps only the left tube's code; the other two codes are not represented here.
    ''' </summary>
    Public Overrides ReadOnly Property Code() As ICode
        Get
            Return New CYSADEX.Core.ProductData.OrderCodeWrapper(_Ordercode)
        End Get
    End Property

    Public Overrides ReadOnly Property PlugInName() As String
        Get
            Return "NozzleTubeDiffuser"
        End Get
    End Property

#End Region

    Public Overrides ReadOnly Property OrderCodePresentation As String
        Get
            Return NewOrdercode.CurrentPresentation
        End Get
    End Property

    Public Overrides Function GetPrintObject() As Object
        Return Nothing
    End Function

    Public Overrides Function IsPrintable() As Boolean
Return False
End Function

    ''' <summary>
    ''' Creates child positions under this item, each wrapping this data together with a tube side.
    ''' One left item is created for one or more outlets and one right item for two or more. A
    ''' middle position with a count of outlets minus two is created for three or more. For five
    ''' outlets that gives 1 left, 3 middle and 1 right. Each uses this item's Quantity and is
    ''' skipped when its code is Nothing.
    ''' </summary>
    Public Overrides Sub CreateOrUpdateProductSubItems(item As AbstractItem)

        Dim subItemService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

        ' CInt rounds a fractional outlet count to the nearest even integer on a tie, so 2.5
        ' becomes 2.
        Dim _NbrOfOutlets As Integer = CInt(NumberOfOutlets.Value)
        Dim parentId = Id

        If _Ordercode IsNot Nothing AndAlso _NbrOfOutlets > 0 Then
            Dim _SubProductData As New NozzleTubeDiffuserPositionData(Me, CalculatorSide.Left)
            subItemService.CreateSubItem(parentId, Nothing, Quantity, _SubProductData, 1)
        End If

        If _Ordercode1 IsNot Nothing AndAlso _NbrOfOutlets > 2 Then
            Dim _NbrOfMiddleOutlets As Integer = _NbrOfOutlets - 2
            Dim _SubProductData As New NozzleTubeDiffuserPositionData(Me, CalculatorSide.Middle)
            subItemService.CreateSubItem(parentId, Nothing, Quantity, _SubProductData, _NbrOfMiddleOutlets)
        End If

        If _Ordercode2 IsNot Nothing AndAlso _NbrOfOutlets > 1 Then
            Dim _SubProductData As New NozzleTubeDiffuserPositionData(Me, CalculatorSide.Right)
            subItemService.CreateSubItem(parentId, Nothing, Quantity, _SubProductData, 1)
        End If

    End Sub

    ''' <summary>
    ''' Default Constr.
    ''' </summary>
    ''' <param name="sOrdercode"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sOrdercode As String)
MyBase.New()
        ' All three tube codes come from the same order code string. SetInitialValues then reads
        ' diameter, rows and nozzle distance from the left one, so _Ordercode must exist before
        ' that call.
        _Ordercode = OCService.GetInstance.GetOrdercode(sOrdercode, True)
        _Ordercode1 = OCService.GetInstance.GetOrdercode(sOrdercode, True)
        _Ordercode2 = OCService.GetInstance.GetOrdercode(sOrdercode, True)

' Must exist before SetInitialValues, which fills indices 0 to 2.
_NozzleTubeProperties = New NozzleTubeProperties() {
New NozzleTubeProperties(),
New NozzleTubeProperties(),
New NozzleTubeProperties()
}

        Call SetInitialValues()
    End Sub

''' <summary>
''' Runs only InitData; order codes and the tube property array are not created here.
''' </summary>
Private Sub New()
Call InitData()
End Sub

Public ReadOnly Property OrderCodeLeftNozzleTube As IOrderCode
Get
Return Me._Ordercode
End Get
End Property

''' <summary>
''' With more than two outlets the second code is the middle tube; with one or two outlets the third
''' code is returned.
''' </summary>
Public ReadOnly Property OrderCodeCenterNozzleTube As IOrderCode
Get
If CInt(NumberOfOutlets.Value) > 2 Then
	Return Me._Ordercode1
Else
	Return Me._Ordercode2
End If
End Get
End Property

''' <summary>
''' With exactly two outlets the second code sits on the right, matching NbrRowsChanged, which
''' writes mirrored rows into _Ordercode1 in that case; otherwise the third code is returned.
''' </summary>
Public ReadOnly Property OrderCodeRightNozzleTube As IOrderCode
Get
If CInt(NumberOfOutlets.Value) = 2 Then
	Return Me._Ordercode1
Else
	Return Me._Ordercode2
End If
End Get
End Property

''' <summary>
''' Shows VRoom in the saved unit system with no decimals, as a string for the grid.
''' </summary>
<GridBrowsable("Volumeflow", DisplayName:="Volumeflow", DisplayUnit:=CYSADEXGlobalization.eUnit.airflow, Precision:=0, Simple:=True, Type:=GetType(String)), NumericData(True)>
Public ReadOnly Property DisplayVolumeflow As String
Get
Dim service As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
Dim value As Double = Me._VRoom.Value
Dim units As New clsUnits(service.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
Return units.DisplayValue(value, clsUnits.eUnit.airflow, 0)
End Get
End Property

<CYSADEX.Core.Attributes.GridEditable(False)>
<GridBrowsable("AirPressureDrop", DisplayName := "Pressure drop", DisplayUnit := CYSADEXGlobalization.eUnit.AirPressureDrop, Precision := 0)>
<NumericData(0)>
Public Property AirPressureDrop As Double
Get
Return Me._AirPressureDrop
End Get
Set ( value As Double )
If (Me._AirPressureDrop.Equals(value)) Then
Else
	Me._AirPressureDrop = value
End If
End Set
End Property
    <DataMember()> Private _AirPressureDrop As Double

<GridBrowsable("AirPressureDrop", DisplayName := "Pressure drop", DisplayUnit := CYSADEXGlobalization.eUnit.AirPressureDrop, Precision := 0, Type := GetType(String))>
Public ReadOnly Property AirPressureDropDisplay As String
Get
Dim valueD As Double = Me._AirPressureDrop
Dim service As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
Dim units As clsUnits = New clsUnits(service.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
Return units.DisplayValue(valueD, clsUnits.eUnit.AirPressureDrop, 0)
End Get
End Property

<CYSADEX.Core.Attributes.GridEditable(False)>
<GridBrowsable("AirVelocity", DisplayName := "Air velocity",  DisplayUnit := CYSADEXGlobalization.eUnit.Velocity, Precision := 2)>
<NumericData(2)>
Public Property AirVelocity As Double
Get
	Return Me._AirVelocity
End Get
Set ( value As Double )
	If (Me._AirVelocity.Equals(value)) Then
	Else
		Me._AirVelocity = value
	End If
End Set
End Property
<DataMember()> Private _AirVelocity As Double

''' <summary>
''' Reads and writes slot 0 of the base class's _LWA array.
''' </summary>
Public Property LWA() As Double
Get
Return MyBase._LWA(0)
End Get
Set(ByVal value As Double)
MyBase._LWA(0) = value
End Set
End Property

Public Property VRoom() As CYSADEX.Core.MinMaxValue
Get
Return Me._VRoom
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._VRoom = Value
End Set
End Property

Public Property VolumeflowNT() As CYSADEX.Core.MinMaxValue
Get
Return Me._V
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._V = Value
End Set
End Property

Public Property tAL() As CYSADEX.Core.MinMaxValue
Get
Return Me._tAL
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._tAL = Value
End Set
End Property

Public Property tZL() As CYSADEX.Core.MinMaxValue
Get
Return Me._tZL
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._tZL = Value
End Set
End Property

Public Property NumberOfOutlets() As CYSADEX.Core.MinMaxValue
Get
Return Me._NumberOfOutlets
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
If Me._NumberOfOutlets IsNot Nothing Then
	Me._NumberOfOutlets = Value
End If
End Set
End Property

Public Property DistanceX() As CYSADEX.Core.MinMaxValue
Get
Return Me._DistanceX
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._DistanceX = Value
End Set
End Property

''' <summary>
''' Reads and writes _Ordercode itself, the left tube's code; the series and part lookups elsewhere
''' in the class go through it.
''' </summary>
Public Property NewOrdercode() As IOrderCode
Get
Return Me._Ordercode
End Get
Set(ByVal Value As IOrderCode)
Me._Ordercode = Value
End Set
End Property

Public Overrides ReadOnly Property VolumeFlowUnit() As Tools.Interchange.clsUnits.eUnit
Get
Return clsUnits.eUnit.airflow
End Get
End Property

Public Overrides Property OrderCode() As IOrdercodeBase
Get
Return New OrdercodeAdapter(Me._Ordercode)
End Get
Set(ByVal value As IOrdercodeBase)
Throw New NotImplementedException
End Set
End Property

Public Property OrientationInRoom() As Integer
Get
Return _OrientationInRoom
End Get
Set(ByVal value As Integer)
_OrientationInRoom = Value
End Set
End Property

Public Property RoomSide1() As CYSADEX.Core.MinMaxValue
Get
Return Me._roomSide1
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._roomSide1 = Value
End Set
End Property

Public Property RoomSide2() As CYSADEX.Core.MinMaxValue
Get
Return Me._roomSide2
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._roomSide2 = Value
End Set
End Property

    Public Property RoomHeight() As CYSADEX.Core.MinMaxValue
        Get
            Return Me._roomHeight
        End Get
        Set(ByVal Value As CYSADEX.Core.MinMaxValue)
            Me._roomHeight = Value
        End Set
    End Property

Public Property ResidenceHeight() As CYSADEX.Core.MinMaxValue
Get
Return Me._ResidenceHeight
End Get
Set(value As CYSADEX.Core.MinMaxValue)
Me._ResidenceHeight = value
End Set
End Property

''' <summary>
''' Replaces the MinMaxValue only when its Value differs from the current one, so a new object with
''' an equal Value but different limits is ignored.
''' </summary>
Public Property AssemblyHeight() As CYSADEX.Core.MinMaxValue
Get
Return Me._AssemblyHeight
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
If Not Me._AssemblyHeight Is Nothing Then
	If Value.Value <> Me._AssemblyHeight.Value Then
		Me._AssemblyHeight = Value
	End If
Else
	Me._AssemblyHeight = Value
End If
End Set
End Property

Public Property TubeLength() As CYSADEX.Core.MinMaxValue
Get
Return Me._tubeLength
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
If Me._tubeLength IsNot Nothing Then
	Me._tubeLength = Value
End If
End Set
End Property

    Public Property TubeDistance() As CYSADEX.Core.MinMaxValue
        Get
            Return Me._tubeDistance
        End Get
        Set(ByVal Value As CYSADEX.Core.MinMaxValue)
            If Me._tubeDistance IsNot Nothing Then
                Me._tubeDistance = Value
            End If
        End Set
    End Property

''' <summary>
''' Same rule as AssemblyHeight: a new object is taken only when its Value differs, or when no
''' diameter is set yet.
''' </summary>
Public Property Diameter() As CYSADEX.Core.MinMaxValue
Get
Return Me._Diameter
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
If Me._Diameter IsNot Nothing Then
	If Value.Value <> Me._Diameter.Value Then
		Me._Diameter = Value
	End If
Else
	Me._Diameter = Value
End If
End Set
End Property

Public Property BlowDirection() As direction
Get
Return Me._BlowDirection
End Get
Set(ByVal Value As direction)
Me._BlowDirection = Value
End Set
End Property

Public Property RowsInner() As CYSADEX.Core.MinMaxValue
Get
Return Me._RowsInner
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._RowsInner = Value
End Set
End Property

Public Property RowsOuter() As CYSADEX.Core.MinMaxValue
Get
Return Me._RowsOuter
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._RowsOuter = Value
End Set
End Property

Public Property NozzleDistance() As CYSADEX.Core.MinMaxValue
Get
Return Me._NozzleDistance
End Get
Set(ByVal Value As CYSADEX.Core.MinMaxValue)
Me._NozzleDistance = Value
End Set
End Property

Public Property ValidNozzleDistance() As List(Of Double)
Get
Return Me._validNozzleDistance
End Get
Set(ByVal Value As List(Of Double))
Me._validNozzleDistance = Value
End Set
End Property

Public Property ValidDiameters() As List(Of Double)
Get
Return Me._validDiameters
End Get
Set(ByVal Value As List(Of Double))
Me._validDiameters = Value
End Set
End Property

Public Property CurrentTubeIndex() As Integer
Get
Return Me._currentTubeIndex
End Get
Set(ByVal value As Integer)
Me._currentTubeIndex = value
End Set
End Property


''' <summary>returns the Connection Box Value</summary>
''' <returns>the shortname of the connectionBox</returns>
Public Function GetConnectionBox() As String
' Series "WD" decides by whether the first part's presentation contains "-AK", giving "AK" or "0".
' Any other series returns the presentation of option 1 of part 0, so the initial "AK" is always
' overwritten by one of the branches.
Dim connectionsBox As String = "AK"
Select Case Me.NewOrdercode.Serie
Case "WD"
	If Me.NewOrdercode.GetPart(0).CurrentPresentation.Contains("-AK") Then
		connectionsBox = "AK"
	Else
		connectionsBox = "0"
	End If
Case Else
	connectionsBox = Me.NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation
End Select
Return connectionsBox
End Function

<OnDeserializing()>
Private Sub OnDeserializing(context As StreamingContext)
' Deserialization runs neither constructors nor field initializers, so InitData supplies the
' MinMaxValue instances the field declarations would otherwise create; members read from the
' stream then replace them.
Call InitData()
End Sub

''' <summary>
''' _Ordercode1 and _Ordercode2 are rebuilt from the left code's series only when
''' deserialization left them unset. _Ordercode must be set by
''' deserialization before this runs.
''' </summary>
<OnDeserialized()>
Private Sub OnDeserialized(context As StreamingContext)
'reinitialize the further ordercodes after deserialisation
If Me._Ordercode1 Is Nothing Then Me._Ordercode1 = OCService.GetInstance.GetOrdercode(Me._Ordercode.Serie, True)
If Me._Ordercode2 Is Nothing Then Me._Ordercode2 = OCService.GetInstance.GetOrdercode(Me._Ordercode.Serie, True)

End Sub
#End Region

''' <summary>
''' Gives each of the eight ranges that have field initializers a fresh empty MinMaxValue when it is
''' Nothing. The other ranges, the tube property array and the order codes are not touched.
''' </summary>
Private Sub InitData()
        If tAL Is Nothing Then
            tAL = New CYSADEX.Core.MinMaxValue()
        End If
        If Me._tZL Is Nothing Then
            _tZL = New CYSADEX.Core.MinMaxValue()
        End If
If Me._NumberOfOutlets Is Nothing Then
Me._NumberOfOutlets = New CYSADEX.Core.MinMaxValue()
End If
If Me._roomSide1 Is Nothing Then
Me._roomSide1 = New CYSADEX.Core.MinMaxValue()
End If
If Me._roomSide2 Is Nothing Then
Me._roomSide2 = New CYSADEX.Core.MinMaxValue()
End If
If Me._DistanceX Is Nothing Then
Me._DistanceX = New CYSADEX.Core.MinMaxValue()
End If
If Me._tubeLength Is Nothing Then
Me._tubeLength = New CYSADEX.Core.MinMaxValue()
End If
If Me._tubeDistance Is Nothing Then
Me._tubeDistance = New CYSADEX.Core.MinMaxValue()
End If
End Sub

''' <summary>
''' Looks up the VDI data for the left tube's code only.
''' </summary>
Public Overrides Function GetVDIData() As CYSADEX.Core.IVDIData
Return (New VDIDataFactory).GetVDIDataForOrdercode(Me.NewOrdercode)
End Function

''' <summary>
''' Builds a new calculator for one tube position. The shared geometry and temperatures are copied
''' first; then the side block sets the wall jet, tube position, row counts and air flow.
''' Deckenabstand is room height minus ResidenceHeight.
''' </summary>
Public Function GetCalculator(ByVal side As CalculatorSide) As SlotDiffuserCalculator
Dim resultCalculator As New SlotDiffuserCalculator
With resultCalculator
            .Deckenabstand = Me.RoomHeight.Value - Me.ResidenceHeight.Value
            .Raumhoehe = Me.RoomHeight.Value
            .Duesenabstand = NozzleDistance.Value
.Wandabstand = Me.DistanceX.Value
.Duesenrohrlaenge = TubeLength.Value
.Achsabstand2 = TubeDistance.Value
.Rohrdurchmesser = Me.Diameter.Value
.TemperaturAbluft = Me.tAL.Value
.TemperaturZuluft = Me.tZL.Value
.AnzahlDurchlaesse = Me.NumberOfOutlets.Value
            .Montagehoehe = Me.AssemblyHeight.Value
' Any direction other than up is sent as "O".
If Me.BlowDirection = direction.up Then
	.Ausblasrichtung = "U"
Else
	.Ausblasrichtung = "O"
End If
' GetVolumeflow reads jet counts from this same calculator, so it runs after the shared values
' above and temporarily changes the row counts; the AnzahlReihen lines after it set the side's own
' layout. Left uses outer rows on its left and inner rows on its right, the middle tube uses inner
' rows on both sides, and the right tube mirrors the left.
Select Case side
	Case CalculatorSide.Left
		' Only the end tubes get Wandstrahl, and only when they have at least one outer row.
		.Wandstrahl = (Me.RowsOuter.Value > 0)
		.TubePosition = 0
		.Volumenstrom = GetVolumeflow(resultCalculator, Me.RowsInner.Value, Me.RowsOuter.Value, CalculatorSide.Left)
		.AnzahlReihenLinks = Me.RowsOuter.Value
		.AnzahlReihenRechts = Me.RowsInner.Value
	Case CalculatorSide.Middle
		.Wandstrahl = False
		.TubePosition = 1
		.Volumenstrom = GetVolumeflow(resultCalculator, Me.RowsInner.Value, Me.RowsOuter.Value, CalculatorSide.Middle)
		.AnzahlReihenLinks = Me.RowsInner.Value
		.AnzahlReihenRechts = Me.RowsInner.Value
	Case CalculatorSide.Right
		.Wandstrahl = (Me.RowsOuter.Value > 0)
		.TubePosition = 2
		.Volumenstrom = GetVolumeflow(resultCalculator, Me.RowsInner.Value, Me.RowsOuter.Value, CalculatorSide.Right)
		.AnzahlReihenLinks = Me.RowsInner.Value
		.AnzahlReihenRechts = Me.RowsOuter.Value
End Select
End With
Return resultCalculator
End Function

Public Enum CalculatorSide
Left
Right
Middle
End Enum

''' <summary>
''' Splits VRoom across all tubes in proportion to their jets. An end tube's jets are counted with
''' inner and outer rows, and a middle tube's with inner rows on both sides. The total counts one
''' end tube, plus the middle tubes when there are more than two outlets, plus a second end tube
''' from two outlets on. With three outlets, 20 jets per end tube and 16 in the middle, the total is
''' 56. A VRoom of 140 then gives 50 to each end and 40 to the middle. With one outlet the left tube
''' receives all of VRoom.
''' </summary>
Private Function GetVolumeflow(ByVal _result As SlotDiffuserCalculator, ByVal innerRow As Integer, ByVal outerRow As Integer, ByVal side As CalculatorSide) As Double
_result.AnzahlReihenLinks = innerRow
_result.AnzahlReihenRechts = outerRow
Dim nbrJetsLeftAndRight As Double = _result.DuesenanzahlLinksRechts
' Right rows are set to inner so the middle jet count is read with inner rows on both sides.
_result.AnzahlReihenRechts = innerRow
Dim nbrJetsMiddle As Double = _result.DuesenanzahlMitte

Dim totalNbrOfOutlets As Double = nbrJetsLeftAndRight _
+ If(Me.NumberOfOutlets.Value < 3, 0, nbrJetsMiddle * (Me.NumberOfOutlets.Value - 2)) _
+ If(Me.NumberOfOutlets.Value < 2, 0, nbrJetsLeftAndRight)

Select Case side
Case CalculatorSide.Left
	Return Me.VRoom.Value / totalNbrOfOutlets * nbrJetsLeftAndRight
Case CalculatorSide.Middle
	Return Me.VRoom.Value / totalNbrOfOutlets * nbrJetsMiddle
Case CalculatorSide.Right
	Return Me.VRoom.Value / totalNbrOfOutlets * nbrJetsLeftAndRight
Case Else
	Return 0
End Select
End Function

<EditorBrowsable(EditorBrowsableState.Never)>
<Obsolete("This method is obsolete for this object an will result in an exception. Use IsMediumValidInstead.")>
Public Overrides Function PhotoKeyIsValid(ByVal sPhotoKey As String, ByVal ParamArray p() As Object) As Boolean
Throw New NotImplementedException("This method is obsolete for this object. Use IsMediumValidInstead.")
End Function

''' <summary>
''' All three tube order codes are replaced with new ones of the given series.
''' </summary>
Public Overrides Sub CreateNewOrderCode(serie As String, previousOrdercode As String, VolumeFlow As Double)
' Only the three codes change; stored ranges and per-tube properties keep their values.
Me._Ordercode = OCService.GetInstance.GetOrdercode(serie, True)
Me._Ordercode1 = OCService.GetInstance.GetOrdercode(serie, True)
Me._Ordercode2 = OCService.GetInstance.GetOrdercode(serie, True)

End Sub

Public Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.Language) As DataTable
Return Nothing
End Function

Public Function GetLLPrintObject() As ProductDataDetailReportBase
Return New NozzleTubeDiffuserDetailReport(Me)
End Function

Public Overrides Function GetLLPrintObject_inner() As Object
Return Me.GetLLPrintObject
End Function

''' <summary>
''' Determines whether a medium is valid regarding the product's media filter.
''' </summary>
Public Function IsMediumValid(medium As MediaItem) As Boolean
        ' Accepts every medium, so GetMedia marks all items valid.
        Return True
End Function

''' <summary>
''' Returns a media collection of all media filtered by the product's filter.
''' </summary>
Public Function GetMedia() As MediaCollection

' Media are fetched by the left tube's series only.
Dim mediumRepository As IMediumRepository = ServiceLocator.Current.GetInstance(Of IMediumRepository)
Dim media As MediaCollection = MediaCollection.Parse(mediumRepository.GetBySeries(Me.NewOrdercode.Serie))

For Each m As MediaItem In media

m.IsValid = Me.IsMediumValid(m)

Next

Return media

End Function

''' <summary>
''' Dispatches an edited input to its handlers. The handlers read the current property values, so
''' the new value must be set before this call. Diameter runs three steps in order: first rows and
''' code options, then the assembly height limit, which depends on the radius, then the outlet count
''' against the room.
''' </summary>
Public Sub ParameterChanged(ByVal param As InputAttributes)

Select Case param
' Room height also moves the ceiling limit for the assembly height, hence the shared handler.
Case InputAttributes.AssemblyHeight, InputAttributes.RoomHeight
	Call AssemblyHeightChanged()
Case InputAttributes.BlowDirection
	' Up selects value "01" of part "01" option "02" on all three codes, and any other direction
	' selects "02". The direction is also copied into every tube property.
	If Me.BlowDirection = direction.up Then
		Me._Ordercode.GetPart("01").GetOption("02").SetCurrent("01")
		Me._Ordercode1.GetPart("01").GetOption("02").SetCurrent("01")
		Me._Ordercode2.GetPart("01").GetOption("02").SetCurrent("01")
	Else
		Me._Ordercode.GetPart("01").GetOption("02").SetCurrent("02")
		Me._Ordercode1.GetPart("01").GetOption("02").SetCurrent("02")
		Me._Ordercode2.GetPart("01").GetOption("02").SetCurrent("02")
	End If
	For i As Integer = 0 To 2
		Me._NozzleTubeProperties(i).BlowDirection = BlowDirection
	Next
Case InputAttributes.DistanceX
	Call Me.DistanceXChanged()
Case InputAttributes.OrientationRoom
	Call Me.OrientationInRoomChanged()
Case InputAttributes.RoomSide1, InputAttributes.RoomSide2
	Call Me.CheckRoomDimensionPlausibility()
' setTubeDistance runs again after NumberOfOutletsChanged, which has already called it first.
Case InputAttributes.NumberOfOutlets
	Call Me.NumberOfOutletsChanged()
                setTubeDistance()
Case InputAttributes.Diameter
	Call Me.DiameterChanged()
	Call Me.AssemblyHeightChanged()
	Call Me.NbrOrTubeDistanceChanged()
Case InputAttributes.TubeLength
	Call Me.CheckRoomDimensionPlausibility()
Case InputAttributes.NozzleDistance
	' Metres become a millimetre string written into part "02" option "03" of all three codes; 0.2
	' gives "200".
	Me._Ordercode.GetPart("02").GetOption("03").SetCurrent((Me._NozzleDistance.Value * 1000).ToString)
	Me._Ordercode1.GetPart("02").GetOption("03").SetCurrent((Me._NozzleDistance.Value * 1000).ToString)
	Me._Ordercode2.GetPart("02").GetOption("03").SetCurrent((Me._NozzleDistance.Value * 1000).ToString)
' Both row inputs share a handler because NbrRowsChanged rewrites every tube's rows from the pair.
Case InputAttributes.RowsInner, InputAttributes.RowsOuter
	Call Me.NbrRowsChanged()
Case InputAttributes.TubeDistance
	Call TubeDistanceChanged()

End Select
End Sub

''' <summary>
''' Loads defaults and limits: valid diameters, room and tube ranges from the aerodynamics rows, row
''' limits from jet-angle factors, and diameter, nozzle distance and rows from the left code. It
''' needs _Ordercode and a three-element _NozzleTubeProperties, and ends by writing the rows into
''' all codes.
''' </summary>
Public Sub SetInitialValues()
        Dim AeroDynData As DR_AeroDynamicsDataLegacy
Dim JetAngles As DR_JetAnglesLegacy

' Only jet-angle rows with SlotWidth "1" are taken; diameters are stored in metres (mm / 1000).
_validDiameters = New List(Of Double)
For Each JetAngles In Zalnero.GetLegacy_DR_JetAngles(New AndCondition(
	New EqualCondition(EnumHelper.Parse(Of DR_JetAnglesLegacy.Column)(DR_JetAnglesLegacy.Column.SlotWidth), "1")))
_validDiameters.Add(JetAngles.Diameter / 1000)
Next

' Every range is rebuilt for each row, so with several aerodynamics rows the last row's values
' stand.
For Each AeroDynData In Zalnero.GetLegacy_DR_AeroDynamicsData()
            ' Raumbedingungen.. über Property können Max- und Min-Values abgefragt werden.. GetMin und GetMax
            RoomSide1 = New CYSADEX.Core.MinMaxValue
            RoomSide1.MinValue = AeroDynData.RoomSide1_MIN
            RoomSide1.MaxValue = AeroDynData.RoomSide1_MAX
            RoomSide1.Value = AeroDynData.RoomSide1_DEF

            RoomSide2 = New CYSADEX.Core.MinMaxValue
            RoomSide2.MinValue = AeroDynData.RoomSide2_MIN
            RoomSide2.MaxValue = AeroDynData.RoomSide2_MAX
            RoomSide2.Value = AeroDynData.RoomSide2_DEF

            RoomHeight = New CYSADEX.Core.MinMaxValue
            RoomHeight.MinValue = AeroDynData.RoomHeight_MIN
            RoomHeight.MaxValue = AeroDynData.RoomHeight_MAX
            RoomHeight.Value = AeroDynData.RoomHeight_DEF

            AssemblyHeight = New CYSADEX.Core.MinMaxValue
            AssemblyHeight.MinValue = AeroDynData.AssemblyHeight_MIN
            AssemblyHeight.MaxValue = AeroDynData.AssemblyHeight_MAX
            AssemblyHeight.Value = AeroDynData.AssemblyHeight_DEF

            NumberOfOutlets = New CYSADEX.Core.MinMaxValue()
            NumberOfOutlets.MinValue = AeroDynData.NumberOfOutlets_MIN
            NumberOfOutlets.MaxValue = AeroDynData.NumberOfOutlets_MAX
            NumberOfOutlets.Value = AeroDynData.NumberOfOutlets_DEF

            ' Limits come from the row in millimetres, converted to metres; the value is then
            ' fixed at 3.0 regardless of the row.
            TubeLength = New CYSADEX.Core.MinMaxValue(0.5, 2.0, 20.0)
            TubeLength.MinValue = AeroDynData.TubeLength_MIN / 1000
            TubeLength.MaxValue = AeroDynData.TubeLength_MAX / 1000
            TubeLength.Value = 3.0

            DistanceX = New CYSADEX.Core.MinMaxValue()
            DistanceX.MinValue = AeroDynData.DistanceX_MIN
            DistanceX.MaxValue = AeroDynData.DistanceX_MAX
            DistanceX.Value = AeroDynData.DistanceX_DEF

            TubeDistance = New CYSADEX.Core.MinMaxValue()
            TubeDistance.MinValue = AeroDynData.TubeDistance_MIN
            TubeDistance.MaxValue = AeroDynData.TubeDistance_MAX
            TubeDistance.Value = AeroDynData.TubeDistance_DEF

ResidenceHeight = New CYSADEX.Core.MinMaxValue()
ResidenceHeight.MinValue = AeroDynData.ResidenceHeight_MIN
ResidenceHeight.MaxValue = AeroDynData.ResidenceHeight_MAX
ResidenceHeight.Value = AeroDynData.ResidenceHeight_DEF

            tAL = New CYSADEX.Core.MinMaxValue()
            tAL.MinValue = AeroDynData.TAL_MIN
            tAL.MaxValue = AeroDynData.TAL_MAX
            tAL.Value = AeroDynData.TAL_DEF

            _tZL = New CYSADEX.Core.MinMaxValue()
            _tZL.MinValue = AeroDynData.TZL_MIN
            _tZL.MaxValue = AeroDynData.TZL_MAX
            _tZL.Value = AeroDynData.TZL_DEF

            ' Diameter limits span the smallest and largest diameter in the VRoom maximum table,
            ' converted from mm. At least one row is expected, since the result of FirstOrDefault
            ' is dereferenced.
            Dim VroomMaxAll = Zalnero.GetLegacy_DR_VRoomMax()
            Dim lowestVRoomLimitDiameter = VroomMaxAll.OrderBy(Function(data) data.Diameter).FirstOrDefault().Diameter / 1000
            Dim highestVRoomLimitDiameter = VroomMaxAll.OrderByDescending(Function(data) data.Diameter).FirstOrDefault().Diameter / 1000

            Diameter = New CYSADEX.Core.MinMaxValue(0.16, 0.16, 0.5)
            Diameter.MinValue = lowestVRoomLimitDiameter
            Diameter.MaxValue = highestVRoomLimitDiameter
            ' The left code's current diameter signature is read as a string and divided by 1000,
            ' so "400" becomes 0.4.
            Diameter.Value = CStr(Me._Ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)) / 1000

            ' Fixed limits and start value; DiameterChanged resets the same limits.
            VRoom = New CYSADEX.Core.MinMaxValue
            VRoom.MinValue = 13.9
            VRoom.MaxValue = Double.NaN
            VRoom.Value = 138.8888888888889
        Next

' Jet-angle factor rows are filtered on Diameter against the current diameter in mm. The largest
' JetRow among them becomes the upper bound for both row counts, and Max needs at least one
' matching row.
Dim ResultCalculator As IEnumerable(Of DR_JetAngleFactorLegacy) = Zalnero.GetLegacy_DR_JetAngleFactor(New AndCondition(
		New LessThanCondition(EnumHelper.Parse(Of DR_JetAngleFactorLegacy.Column)(DR_JetAngleFactorLegacy.Column.Diameter), Me.Diameter.Value * 1000,
				True)))

        Dim jetRowList As List(Of Integer) = (From di In ResultCalculator Select di.JetRow).ToList()

        Dim maxJetRow = jetRowList.Max()

        ' Outer rows may be 0, in which case GetCalculator sets no Wandstrahl; inner rows start at
        ' 1.
        RowsOuter = New CYSADEX.Core.MinMaxValue
        RowsOuter.MinValue = 0
        RowsOuter.MaxValue = maxJetRow

        RowsInner = New CYSADEX.Core.MinMaxValue
        RowsInner.MinValue = 1
        RowsInner.MaxValue = maxJetRow

        ' Orientation 1 is set before AdaptMaxValues because it picks which room side bounds the
        ' outlets and the tube length.
        _OrientationInRoom = 1
        AdaptMaxValues()

' Signatures of part "02" option "03" are in mm and are stored as metres.
_validNozzleDistance = New List(Of Double)
For Each sig As ISignature In Me._Ordercode.GetPart("02").GetOption("03").GetSignatures
            _validNozzleDistance.Add(sig.GetValue(Of Double) / 1000)
        Next
        ' Fixed bounds of 0.1 to 0.2; the value is the left code's current nozzle distance in
        ' metres.
        NozzleDistance = New CYSADEX.Core.MinMaxValue
        NozzleDistance.MinValue = 0.1
        NozzleDistance.MaxValue = 0.2
NozzleDistance.Value = CStr(Me._Ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of String)) / 1000

' All three tubes start from the left code. Option "03" of part "01" is read as left rows and
' option "04" as right rows, the same options NbrRowsChanged writes outer and inner rows into for
' the left tube.
For tubeIndex As Integer = 0 To 2
Me._NozzleTubeProperties(tubeIndex).Diameter = CStr(Me._Ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)) / 1000
Me._NozzleTubeProperties(tubeIndex).RowsLeft = CStr(Me._Ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String))
Me._NozzleTubeProperties(tubeIndex).RowsRight = CStr(Me._Ordercode.GetPart("01").GetOption("04").CurrentSignature.GetValue(Of String))
Me._NozzleTubeProperties(tubeIndex).BlowDirection = direction.up
Me._NozzleTubeProperties(tubeIndex).NozzleDistance = CStr(Me._Ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of String)) / 1000
Next

' The left tube's right rows become RowsInner and its left rows RowsOuter, the same pairing
' NbrRowsChanged uses for tube 0.
RowsInner.Value = Me._NozzleTubeProperties(0).RowsRight
RowsOuter.Value = Me._NozzleTubeProperties(0).RowsLeft
        _currentTubeIndex = 0
        _BlowDirection = direction.up
        ' Pushes the row pair back into the tube properties and into every code the outlet count
        ' uses.
        Call Me.NbrRowsChanged()

End Sub

''' <summary>
''' Logik zur Prüfunge der Raumabmessungen, angepasst an den Raumwinkel.
''' </summary>
''' <remarks></remarks>
Public Function CheckRoomDimensionPlausibility() As Boolean
' Returns True only when the tube length already fit the bounding room side and the outlet row fit
' without reducing the count. Either adjustment, or an orientation other than 0 or 1, gives False.
' DistanceX and the limits are rechecked in every case.
Dim bRet As Boolean = False
Dim bRohrlaengeOK As Boolean = False
Dim bNbrOK As Boolean = False

Select Case OrientationInRoom
Case 0
	' Orientation 0 bounds the tube length by RoomSide2, and a longer tube is cut to that side; a
	' 5 m tube in a 4 m side becomes 4 m.
	If Me._roomSide2.Value >= Me._tubeLength.Value Then
		bRohrlaengeOK = True
	Else
		Me._tubeLength.Value = Me._roomSide2.Value
	End If

	' The length goes into part "02" option "02" of all three codes in millimetres, even when it
	' was not cut.
	Me._Ordercode.GetPart("02").GetOption("02").SetCurrentSignatureValue((Me._tubeLength.Value * 1000).ToString, True)
	Me._Ordercode1.GetPart("02").GetOption("02").SetCurrentSignatureValue((Me._tubeLength.Value * 1000).ToString, True)
	Me._Ordercode2.GetPart("02").GetOption("02").SetCurrentSignatureValue((Me._tubeLength.Value * 1000).ToString, True)

	' The outlet fit check feeds the return value and may also reduce NumberOfOutlets.
	bNbrOK = Me.NbrOrTubeDistanceChanged()

' Orientation 1 bounds the tube length by RoomSide1 instead.
Case 1
	If RoomSide1.Value >= Me.TubeLength.Value Then
		bRohrlaengeOK = True
	Else
		Me._tubeLength.Value = Me._roomSide1.Value
	End If


	Me._Ordercode.GetPart("02").GetOption("02").SetCurrentSignatureValue((Me._tubeLength.Value * 1000).ToString, True)
	Me._Ordercode1.GetPart("02").GetOption("02").SetCurrentSignatureValue((Me._tubeLength.Value * 1000).ToString, True)
	Me._Ordercode2.GetPart("02").GetOption("02").SetCurrentSignatureValue((Me._tubeLength.Value * 1000).ToString, True)

	bNbrOK = Me.NbrOrTubeDistanceChanged()
End Select

If bRohrlaengeOK = True Then
If bNbrOK Then
	bRet = True
End If
End If

' DistanceXChanged runs after the outlet count may have dropped, so the wall distance is checked
' against the final row.
Call Me.DistanceXChanged()
Call Me.AdaptMaxValues()

Return bRet

End Function

''' <summary>
''' Applies a new diameter. It copies the value to the tube properties and recomputes the row upper
''' bounds from the jet-angle factor rows. It then rewrites rows and the diameter option (in mm) on
''' all three codes and resets the VRoom limits. A NaN diameter skips all of that, but
''' DistanceXChanged still runs.
''' </summary>
Public Sub DiameterChanged()

If Not Double.IsNaN(Me.Diameter.Value) Then

Me._NozzleTubeProperties(0).Diameter = Me.Diameter.Value
Me._NozzleTubeProperties(1).Diameter = Me.Diameter.Value
Me._NozzleTubeProperties(2).Diameter = Me.Diameter.Value

Dim ResultCalculator As IEnumerable(Of DR_JetAngleFactorLegacy) = Zalnero.GetLegacy_DR_JetAngleFactor(New AndCondition(
		New LessThanCondition(EnumHelper.Parse(Of DR_JetAngleFactorLegacy.Column)(DR_JetAngleFactorLegacy.Column.Diameter), Me.Diameter.Value * 1000,
									True)))

Dim jetRowList As List(Of Integer) = (From di In ResultCalculator Select di.JetRow).ToList()

Dim maxJetRow = jetRowList.Max()
' Inner rows are clamped down to the new maximum; 4 rows with a new maximum of 3 become 3.
Me.RowsInner.MaxValue = maxJetRow
If Me.RowsInner.Value > Me.RowsInner.MaxValue Then
	Me.RowsInner.Value = Me.RowsInner.MaxValue
End If

Me.RowsOuter.MaxValue = maxJetRow
If Me.RowsOuter.Value > Me.RowsOuter.MaxValue Then
	Me.RowsOuter.Value = Me.RowsOuter.MinValue
End If

Call Me.NbrRowsChanged()

' Diameter in mm as a string, so 0.4 gives "400", selected in part "02" option "01".
Me._Ordercode.GetPart("02").GetOption("01").SetCurrent(CStr(Me.Diameter.Value * 1000))
Me._Ordercode1.GetPart("02").GetOption("01").SetCurrent(CStr(Me.Diameter.Value * 1000))
Me._Ordercode2.GetPart("02").GetOption("01").SetCurrent(CStr(Me.Diameter.Value * 1000))

Me.VRoom.MinValue = 13.9
            Me.VRoom.MaxValue = Double.NaN

End If
Call Me.DistanceXChanged()

End Sub

''' <summary>
''' setTubeDistance runs first, so spacing is zeroed for a single outlet or loaded from the
''' aerodynamics rows when it was zero. Only then is the outlet row fitted and the rows rewritten
''' for the new count.
''' </summary>
Private Sub NumberOfOutletsChanged()

Call setTubeDistance()

Call NbrOrTubeDistanceChanged()
Call Me.NbrRowsChanged()
AdaptMaxValues()
End Sub

''' <summary>
''' Keeps the tube's top, AssemblyHeight plus half the diameter, at least 0.05 below RoomHeight.
''' With room height 3.0, diameter 0.4 and assembly height 2.9, the top at 3.1 exceeds 2.95, so the
''' assembly height drops to 2.75. Returns True when it lowered the value.
''' </summary>
Private Function AssemblyHeightChanged() As Boolean
Dim bRet As Boolean = False
If Me.AssemblyHeight.Value + Me.Diameter.Value / 2 > Me.RoomHeight.Value - 0.05 Then
Me.AssemblyHeight.Value = Me.RoomHeight.Value - 0.05 - Me.Diameter.Value / 2
bRet = True
End If
Call Me.AdaptMaxValues()
Return bRet
End Function

''' <summary>
''' Fits the outlet row into the bounding room side: spacing × (outlets − 1) + DistanceX + radius
''' must be strictly below the side after rounding to 3 decimals. Otherwise the outlet count is
''' recomputed. With side 6, DistanceX 1, diameter 0.4, spacing 2 and 4 outlets, the row is 7.2, so
''' the count becomes Int(4.8 / 2) + 1 = 3. Returns True only when the row already fit; other
''' orientations return False without changes.
''' </summary>
Private Function NbrOrTubeDistanceChanged() As Boolean
Dim bRet As Boolean = False

Select Case Me.OrientationInRoom
Case 0 'classroom
	If System.Math.Round(Me.TubeDistance.Value * (Me.NumberOfOutlets.Value - 1) + Me.DistanceX.Value + Me.Diameter.Value / 2, 3) < System.Math.Round(Me.RoomSide1.Value, 3) Then
		bRet = True
	Else
		Me.NumberOfOutlets.Value = Int((Me.RoomSide1.Value - DistanceX.Value - Diameter.Value / 2) / Me.TubeDistance.Value) + 1
		' The count never falls below one outlet, even when DistanceX plus the radius already
		' exceeds the side.
		If Me.NumberOfOutlets.Value < 1 Then Me.NumberOfOutlets.Value = 1
	End If
Case 1 'horizontal
	If System.Math.Round(Me.TubeDistance.Value * (Me.NumberOfOutlets.Value - 1) + Me.DistanceX.Value + Me.Diameter.Value / 2, 3) < System.Math.Round(Me.RoomSide2.Value, 3) Then
		bRet = True
	Else
		Me.NumberOfOutlets.Value = Int((Me.RoomSide2.Value - DistanceX.Value - Diameter.Value / 2) / Me.TubeDistance.Value) + 1
		If Me.NumberOfOutlets.Value < 1 Then Me.NumberOfOutlets.Value = 1
	End If
End Select
Call Me.AdaptMaxValues()
Return bRet
End Function

''' <summary>
''' Orientation matters only through which room side bounds the row, so only the outlet fit is
''' rechecked.
''' </summary>
Private Sub OrientationInRoomChanged()
Call Me.NbrOrTubeDistanceChanged()
End Sub

''' <summary>
''' Maps the inner and outer row pair onto the tubes in use. The left tube has outer rows on its
''' left and inner rows on its right. With two outlets, _Ordercode1 is the right tube and gets the
''' mirror image. With three or more, _Ordercode1 becomes a middle tube with inner rows on both
''' sides, and _Ordercode2 takes the mirrored right tube. Option "03" of part "01" holds the left
''' side and "04" the right side. Zero outlets change nothing.
''' </summary>
Private Sub NbrRowsChanged()

Dim tubeCount As Integer = CInt(Me.NumberOfOutlets.Value)

If tubeCount > 0 Then
Me._NozzleTubeProperties(0).RowsLeft = Me.RowsOuter.Value
Me._NozzleTubeProperties(0).RowsRight = Me.RowsInner.Value
Me._Ordercode.GetPart("01").GetOption("03").SetCurrent(Me.RowsOuter.Value.ToString)
Me._Ordercode.GetPart("01").GetOption("04").SetCurrent(Me.RowsInner.Value.ToString)
End If
If tubeCount > 1 Then
Me._NozzleTubeProperties(1).RowsLeft = Me.RowsInner.Value
Me._NozzleTubeProperties(1).RowsRight = Me.RowsOuter.Value
Me._Ordercode1.GetPart("01").GetOption("03").SetCurrent(Me.RowsInner.Value.ToString)
Me._Ordercode1.GetPart("01").GetOption("04").SetCurrent(Me.RowsOuter.Value.ToString)
End If
' Overrides the right side of tube 1 set just above, turning it from a right tube into a middle
' tube.
If tubeCount > 2 Then
Me._NozzleTubeProperties(1).RowsRight = Me.RowsInner.Value
Me._Ordercode1.GetPart("01").GetOption("04").SetCurrent(Me.RowsInner.Value.ToString)
Me._NozzleTubeProperties(2).RowsLeft = Me.RowsInner.Value
Me._NozzleTubeProperties(2).RowsRight = Me.RowsOuter.Value
Me._Ordercode2.GetPart("01").GetOption("03").SetCurrent(Me.RowsInner.Value.ToString)
Me._Ordercode2.GetPart("01").GetOption("04").SetCurrent(Me.RowsOuter.Value.ToString)
End If

End Sub

''' <summary>
''' Below two outlets, spacing and its limits are zeroed. With two or more outlets and a spacing of
''' zero, limits come from the aerodynamics rows (the last row wins) and the value starts at the
''' minimum. A non-zero spacing is left as it is.
''' </summary>
Private Sub setTubeDistance()
If Me.NumberOfOutlets.Value < 2 Then
With Me.TubeDistance
	.MinValue = 0
	.MaxValue = 0
	.Value = 0
End With
ElseIf TubeDistance.Value = 0 Then
For Each _dataAeroDyn As DR_AeroDynamicsDataLegacy In Zalnero.GetLegacy_DR_AeroDynamicsData()
	With TubeDistance
		.MinValue = _dataAeroDyn.TubeDistance_MIN
		.MaxValue = _dataAeroDyn.TubeDistance_MAX
		.Value = _dataAeroDyn.TubeDistance_MIN
	End With
Next
End If
End Sub

''' <summary>
''' Shrinks the spacing when the row overruns the bounding room side: spacing = (side − DistanceX −
''' radius) / (outlets − 1). With side 6, DistanceX 1, diameter 0.4, 3 outlets and spacing 3, the
''' row is 7.2, so the spacing becomes 2.4.
''' </summary>
Private Sub TubeDistanceChanged()

Select Case Me.OrientationInRoom
Case 0 'classroom
	If System.Math.Round(((Me.TubeDistance.Value * (Me.NumberOfOutlets.Value - 1)) + Me.DistanceX.Value + Me.Diameter.Value / 2), 3) > System.Math.Round(Me.RoomSide1.Value, 3) Then
		Me.TubeDistance.Value = (Me.RoomSide1.Value - DistanceX.Value - Diameter.Value / 2) / (Me.NumberOfOutlets.Value - 1)
	End If
Case 1 'horizontal
	If System.Math.Round(((Me.TubeDistance.Value * (Me.NumberOfOutlets.Value - 1)) + Me.DistanceX.Value + Me.Diameter.Value / 2), 3) > System.Math.Round(Me.RoomSide2.Value, 3) Then
		Me.TubeDistance.Value = (Me.RoomSide2.Value - DistanceX.Value - Diameter.Value / 2) / (Me.NumberOfOutlets.Value - 1)
	End If
End Select

    Call Me.AdaptMaxValues()
End Sub

''' <summary>
''' Pulls DistanceX back when the row overruns the bounding side, leaving outlets and spacing alone.
''' With side 6, 3 outlets, spacing 2, diameter 0.4 and DistanceX 2, the row is 6.2, so DistanceX
''' becomes 6 − 0.2 − 4 = 1.8. A single outlet only needs its radius to fit.
''' </summary>
Private Sub DistanceXChanged()

Select Case Me.OrientationInRoom
Case 0 'classroom
	If System.Math.Round((Me.TubeDistance.Value * (Me.NumberOfOutlets.Value - 1)) + Me.DistanceX.Value + Me.Diameter.Value / 2, 3) > System.Math.Round(Me.RoomSide1.Value, 3) Then
		If Me.NumberOfOutlets.Value > 1 Then
			Me.DistanceX.Value = Me.RoomSide1.Value - Me.Diameter.Value / 2 - Me.TubeDistance.Value * (Me.NumberOfOutlets.Value - 1)
		Else
			Me.DistanceX.Value = Me.RoomSide1.Value - Me.Diameter.Value / 2
		End If
	End If
Case 1 'horizontal
	If System.Math.Round((Me.TubeDistance.Value * (Me.NumberOfOutlets.Value - 1)) + Me.DistanceX.Value + Me.Diameter.Value / 2, 3) > System.Math.Round(Me.RoomSide2.Value, 3) Then
		If Me.NumberOfOutlets.Value > 1 Then
			Me.DistanceX.Value = Me.RoomSide2.Value - Me.Diameter.Value / 2 - Me.TubeDistance.Value * (Me.NumberOfOutlets.Value - 1)
		Else
			Me.DistanceX.Value = Me.RoomSide2.Value - Me.Diameter.Value / 2
		End If
	End If
End Select
Call Me.AdaptMaxValues()

End Sub

''' <summary>
''' Recomputes upper limits from the current values. Outlets are limited to what fits the bounding
''' side, and tube length to the other side. Spacing may reach what fits the current outlets, at
''' most 10. DistanceX may reach what remains, at most 5, or half the side for one outlet. Assembly
''' height is limited to 0.05 plus the radius below the room height. Other orientations update only
''' the assembly height limit.
''' </summary>
Private Sub AdaptMaxValues()
' A zero spacing is replaced by 2 for the divisions below; the stored value is kept.
Dim spacing As Double = TubeDistance.Value
If spacing = 0 Then
spacing = 2
End If

Select Case OrientationInRoom
Case 0
	' With side 6, DistanceX 1, diameter 0.4 and spacing 2, the maximum is Int(4.8 / 2) + 1 = 3
	' outlets. With 3 outlets, spacing may reach 2.4 and DistanceX 6 − 0.2 − 2 × 2 = 1.8.
	NumberOfOutlets.MaxValue = Int((Me.RoomSide1.Value - DistanceX.Value - Diameter.Value / 2) / spacing) + 1
	_tubeLength.MaxValue = _roomSide2.Value
	If NumberOfOutlets.Value > 1 Then
                    TubeDistance.MaxValue = (RoomSide1.Value - DistanceX.Value - Diameter.Value / 2) / (NumberOfOutlets.Value - 1)
                    If TubeDistance.MaxValue > 10 Then
                        TubeDistance.MaxValue = 10
                    End If
                Else
                    TubeDistance.MaxValue = 10
                End If
                If NumberOfOutlets.Value > 1 Then
		DistanceX.MaxValue = RoomSide1.Value - Diameter.Value / 2 - TubeDistance.Value * (NumberOfOutlets.Value - 1)
                Else
                    DistanceX.MaxValue = RoomSide1.Value / 2
                End If

                If DistanceX.MaxValue > 5 Then
                    DistanceX.MaxValue = 5
                End If
' Same rules, with RoomSide2 bounding the row and RoomSide1 the tube length.
Case 1
	NumberOfOutlets.MaxValue = Int((Me.RoomSide2.Value - DistanceX.Value - Diameter.Value / 2) / spacing) + 1
	_tubeLength.MaxValue = _roomSide1.Value
	If NumberOfOutlets.Value > 1 Then
                    TubeDistance.MaxValue = (RoomSide2.Value - DistanceX.Value - Diameter.Value / 2) / (NumberOfOutlets.Value - 1)
                    If TubeDistance.MaxValue > 10 Then
                        TubeDistance.MaxValue = 10
                    End If
                Else
                    TubeDistance.MaxValue = 10
                End If
                If NumberOfOutlets.Value > 1 Then
		DistanceX.MaxValue = RoomSide2.Value - Diameter.Value / 2 - TubeDistance.Value * (NumberOfOutlets.Value - 1)
                Else
                    DistanceX.MaxValue = RoomSide2.Value / 2
                End If
                If DistanceX.MaxValue > 5 Then
                    DistanceX.MaxValue = 5
                End If
End Select
AssemblyHeight.MaxValue = Me.RoomHeight.Value - 0.05 - Me.Diameter.Value / 2
End Sub

''' <summary>
''' Returns a new empty list, so no technical properties are reported for this data.
''' </summary>
Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
Return New List(Of ITechnicalProperty)
End Function

End Class
